' Holds a typed collection of CreditCardReqAnswer business objects stored in the CCP_REQ_ANS
' table. It wraps the generic BusinessObjectCollection base and casts base results, so callers get
' CreditCardReqAnswer and CreditCardReqAnswers values instead of BusinessObject. InitializeClass
' records the list and item types and the API types mapped to them. InitializeSchema reads _List
' when no full name is passed, so InitializeClass must run before it in that case; it builds one
' Schema whose entries map each item property to a column with its type, caption, limits and
' flags. Find, FindAll and the keyed Fill build on the base Expand and Fill calls, and
' PropertyDescriptors uses reflection to supply data-binding metadata.
Option Strict On
Option Explicit On
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports TIMSS.Enumerations
Imports System.Linq

Namespace CreditCardInfo
	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below, and Bindable and
	''' ListBindable mark the collection for data binding. The class adds no instance state of its
	''' own: apart from the shared logger, everything lives in the base collection. Most members
	''' here forward to the base and then narrow the result to CreditCardReqAnswer or
	''' CreditCardReqAnswers, so the base class defines their behaviour.
	''' </summary>
	<Serializable(),
	System.ComponentModel.Description("CreditCardReqAnswers"),
	System.ComponentModel.Bindable(True),
	System.ComponentModel.ListBindable(True)>
	Public Class CreditCardReqAnswers
		Inherits BusinessObjectCollection

		'The logger object.
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Default constructor requires no parameters.
		''' </summary>
		''' <remarks></remarks>
		Public Sub New()
			' Passes nothing to the base. If Name is empty, InitializeClass supplies the default
			' collection name.
			MyBase.New()
		End Sub

		''' <summary>
		''' Overloaded constructor that assigns the proper user information so that security can be honoured.
		''' </summary>
		''' <param name="UserId">A valid user.</param>
		''' <remarks></remarks>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			' Forwards the three identifiers unchanged and in the same order. All three are
			' strings, so the compiler would not catch OrgId and OrgUnitId being passed in the
			' wrong order.
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Overloaded constructor that allows name to be specified.
		''' </summary>
		''' <param name="Name">Name of collection.</param>
		''' <param name="ParentObject">Parent of collection.</param>
		''' <remarks></remarks>
		Public Sub New(ByVal Name As String, _
		               ByVal ParentObject As BusinessObject)
			' Forwards the name and parent unchanged. A non-empty name given here is kept, because
			' InitializeClass replaces the name only when it is empty.
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Constructor used for serialization.
		''' </summary>
		''' <param name="info"></param>
		''' <param name="context"></param>
		''' <remarks></remarks>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' .NET deserialization looks up this exact signature on ISerializable types, so the
			' parameter types and their order must not change. All restoring is left to the base.
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Initializes the Class.
		''' </summary>
		''' <remarks></remarks>
		Protected Overrides Sub InitializeClass()
			' Sets the collection's identity: the default name, the namespace, and the declared
			' and mapped list and item types. InitializeSchema reads _List.FullName when no full
			' name is passed, so this must have run before that call.
			_logger.Debug("Entering InitializeClass()")
			'Set the namespace for the collection
			If Name.Length = 0 Then
				Name = "CreditCardReqAnswers"
			End If
			' Unlike Name, the namespace is set every time, with no check for an earlier value.
			MilerelNamespace = NamespaceEnum.Milerel
			'Set other class specific properties such as the _List and _Item types
			_List = GetType(CreditCardReqAnswers)
			' _List keeps the declared collection type and _ListType keeps whatever
			' GetAPITypeForInterface returns for it, so code can use either the declared type or
			' the mapped one.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(CreditCardReqAnswer)
			' The item type gets the same treatment. PropertyDescriptors further down also
			' resolves the item through GetAPITypeForInterface rather than reading this field.
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Shadows the base indexer to return a typed item. An out-of-range index yields Nothing
		''' instead of an exception: with Count = 3, indexes 0 to 2 return items, while -1 and 3
		''' return Nothing, so callers must check for Nothing. Using And instead of AndAlso only
		''' means both integer comparisons are evaluated, which has no side effects here.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CreditCardReqAnswer
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					' CType throws InvalidCastException if the stored element is not a
					' CreditCardReqAnswer.
					Return CType(MyBase.Item(nIndex), CreditCardReqAnswer)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Allows individual items to be retrevied by specifing the object key.
		''' </summary>
		''' <param name="Match">Lambda expression for finding by key properties of the object.</param>
		''' <returns>CreditCardReqAnswer</returns>
		''' <remarks></remarks>
		Public Function Find(ByVal Match As Predicate(Of CreditCardReqAnswer)) As CreditCardReqAnswer
			' Returns the first item, in the order Expand yields them, for which Match returns
			' True, or Nothing when none does. Items come from the typed Expand() each call, so
			' every Find costs one base Expand plus a linear scan.
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CreditCardReqAnswer))")
			' The null check comes before Expand, so a missing predicate fails at once with the
			' parameter name and starts no retrieval.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' The query is lazy and FirstOrDefault stops at the first match, so elements after it
			' are never cast or tested. DirectCast throws InvalidCastException for any element the
			' scan reaches that is not a CreditCardReqAnswer.
			Return Expand().Select(Function(obj As BusinessObject) DirectCast(obj, CreditCardReqAnswer)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Allows collection to be sub-setted by using a lambda expression
		''' </summary>
		''' <param name="Match">Lambda expression for sub-setting collection.</param>
		''' <returns>List(Of CreditCardReqAnswer)</returns>
		''' <remarks></remarks>
		Public Function FindAll(ByVal Match As Predicate(Of CreditCardReqAnswer)) As List(Of CreditCardReqAnswer)
			' Works like Find but collects every match into a new List. When nothing matches, the
			' result is an empty list, never Nothing.
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CreditCardReqAnswer))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Unlike Find, ToList walks the whole sequence, so every element is cast and tested
			' and one bad element fails the entire call.
			Return Expand().Select(Function(obj As BusinessObject) DirectCast(obj, CreditCardReqAnswer)).Where(Function(obj) Match.Invoke(obj)).ToList()
		End Function

		''' <summary>
		''' Retrieves all objects on the DB that match the filter and other collecion criteria.
		''' </summary>
		''' <remarks>This call will add all objects to all existing objects in collection.</remarks>
		Public Overloads Function Expand() As CreditCardReqAnswers
			' Narrows the base result to this type so callers can chain typed members such as
			' Find.
			_logger.Debug(BusinessContext, "Executing Expand()")
			' DirectCast succeeds only when the base returns a CreditCardReqAnswers or a subclass
			' of it. Any other collection type raises InvalidCastException.
			Return DirectCast(MyBase.Expand(), CreditCardReqAnswers)
		End Function

		''' <summary>
		''' Retrieves all objects on the DB that match the filter and other collecion criteria.
		''' </summary>
		''' <param name="newFilter">Filter created against CreditCardReqAnswer.</param>
		''' <remarks>This call will add all objects to all existing objects in collection.</remarks>
		Public Overloads Function Expand(ByVal newFilter As Filter) As CreditCardReqAnswers
			' Applies the same narrowing as the parameterless overload. The filter is passed to
			' the base unchanged.
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), CreditCardReqAnswers)
		End Function

		''' <summary>
		''' Retrieves all objects on the DB that match the filter and other collecion criteria.
		''' </summary>
		''' <param name="newFilter">Filter created against CreditCardReqAnswer.</param>
		''' <param name="append">True if collection should be appended with new objects, False if not.</param>
		''' <remarks>This call will add all objects to all existing objects in collection.</remarks>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CreditCardReqAnswers
			' Passes both arguments to the base unchanged; only the returned collection is cast.
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), CreditCardReqAnswers)
		End Function

		''' <summary>
		''' Retrieves the default object from the database.
		''' </summary>
		''' <param name="CreditCardReqAnswerId">Initialization parameter.</param>
		''' <remarks>This call will clear and then fill the existing collection.</remarks>
		Public Overridable Overloads Sub Fill(ByVal CreditCardReqAnswerId As Long)
			' Loads by primary key in three steps: clear the filter, add the single key criterion,
			' then run the parameterless Fill with that filter.
			_logger.Debug(BusinessContext, "Executing Fill(ByVal CreditCardReqAnswerId As Long)")
			' Reset comes first so that criteria left from earlier Expand or Fill calls do not
			' combine with the key and narrow or empty the result.
			Filter.Reset()
			' The property name must match the Name of the key entry in InitializeSchema exactly.
			' CStr writes the Long in plain digits, so an id of 1234 goes into the filter as
			' "1234".
			Filter.Add("CreditCardReqAnswerId", CStr(CreditCardReqAnswerId))
			Fill()
		End Sub

		''' <summary>
		''' Adds an existing CreditCardReqAnswer to the collection.
		''' </summary>
		''' <param name="Item">CreditCardReqAnswer object to add to the Collection.</param>
		''' <returns>The index of newly added item.</returns>
		''' <remarks></remarks>
		Public Overridable Shadows Function Add(ByVal Item As CreditCardReqAnswer) As Integer
			' The index is computed from Count after the base add rather than returned by the
			' base. With two items already present, Count becomes 3 and 2 is returned. That number
			' is the item's position only when the base appends at the end.
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CreditCardInfo.CreditCardReqAnswer)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Creates a new CreditCardReqAnswer and adds it to the CreditCardReqAnswer.
		''' </summary>
		''' <returns>Newly created CreditCardReqAnswer.</returns>
		''' <remarks></remarks>
		Public Overridable Shadows Function Add() As CreditCardReqAnswer
			' The base creates and adds the new item, and this method only narrows it. CType
			' throws InvalidCastException if the base creates some other BusinessObject type.
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), CreditCardReqAnswer)
		End Function

		''' <summary>
		''' Removes an existing CreditCardReqAnswer from the collection.
		''' </summary>
		''' <param name="Item">CreditCardReqAnswer object to remove from the collection.</param>
		''' <remarks></remarks>
		Public Overridable Overloads Sub Remove(ByVal Item As CreditCardReqAnswer)
			' Typed overload so callers pass a CreditCardReqAnswer; the removal itself is done
			' entirely by the base.
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CreditCardInfo.CreditCardReqAnswer)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Initializes the Schema of this class.
		''' </summary>
		''' <remarks></remarks>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			' Builds a new Schema that maps each CreditCardReqAnswer property to a CCP_REQ_ANS
			' column and adds it to Schemas once every entry is in place. Each entry's Name is the
			' property name. In several entries it differs from the local variable:
			' piCRLApplication registers Application and piOrgUnitId registers OrganizationUnitId.
			_logger.Debug("Entering InitializeSchema")
			Dim newSchema As Schema = New Schema

			' Null and empty both count as absent, so both the optional default and an explicit
			' Nothing fall back to _List.FullName, which InitializeClass sets.
			If Not String.IsNullOrEmpty(strFullName) Then
				newSchema.Name = strFullName
			Else
				newSchema.Name = _List.FullName
			End If

			' The caption follows the same rule: any null or empty value gives the default
			' caption.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				newSchema.ItemCaption = strItemCaption
			Else
				newSchema.ItemCaption = "Credit Card Req Answer"
			End If
			' Every ColumnName below is a column of this table, so renaming a column means
			' updating both the table name and the matching entry.
			newSchema.TableName = "CCP_REQ_ANS"
			' These two settings apply to the schema as a whole rather than to any single property
			' entry.
			newSchema.UsePrimarySearchGroup = True
			newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			'Initialize and add the PropertyInfo objects for the Properties of this class.
			Dim piActualAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			With piActualAmount
				.Name = "ActualAmount"
				.ColumnName = "ACTUAL_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Actual Amount"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0D
				.MaxValue = 9999999999999.99D
			End With
			newSchema.Add(piActualAmount)
			' This audit user column is required and capped at 20 characters. ChangedBy and
			' Requester use the same USER_ID type reference and the same limit.
			Dim piAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			newSchema.Add(piAddedBy)
			' Unlike AddedBy, this audit date is not required. No date entry in this schema sets
			' range limits.
			Dim piAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piAddedOn)
			' Capped at 80 characters, the same limit as CCName.
			Dim piAddress1 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piAddress1
				.Name = "Address1"
				.ColumnName = "ADDRESS_1"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Address"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 80
			End With
			newSchema.Add(piAddress1)
			' CODE_CODE entries that give lengths allow 0 to 24 characters, as here and for
			' CardholderType, CardType, NewCardType, SourceCountry, ProcessorResponseCode and
			' ResponseCode. ReqStatusCode, ReqTypeCode and OriginalReqType use the same type
			' reference but set no lengths.
			Dim piAffluenceIndicatorCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piAffluenceIndicatorCode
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
			newSchema.Add(piAffluenceIndicatorCode)
			' Read-only on insert, like AuthReference, AVSResult, CvvResult, ErrorCode,
			' ConfirmationNumber, PccTransactionId, RequestToken, RejectReason and the response
			' and processor response entries. Application, ReqTypeCode, the two required amounts
			' and the key are read-only on update instead.
			Dim piAnswerTimestamp As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piAnswerTimestamp
				.Name = "AnswerTimestamp"
				.ColumnName = "ANS_TIMESTAMP"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Answer Timestamp"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piAnswerTimestamp)
			' Required, read-only on update and capped at 12 characters. The CRL prefix on the
			' local variable is not part of the registered name.
			Dim piCRLApplication As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCRLApplication
				.Name = "Application"
				.ColumnName = "APPLICATION"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Application"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "APPLICATION_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 12
			End With
			newSchema.Add(piCRLApplication)
			' The only entry given a DefaultValue, which is False. The other YES_NO flags,
			' PrepaidCardFlag and IcvFileMovedFlag, set none.
			Dim piApprovedFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With piApprovedFlag
				.Name = "ApprovedFlag"
				.ColumnName = "APPROVED_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Approved"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			newSchema.Add(piApprovedFlag)
			' Searchable and read-only on insert, with no MaxLength. OriginalAuthReference has the
			' same varchar type but is neither searchable nor read-only.
			Dim piAuthReference As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piAuthReference
				.Name = "AuthReference"
				.ColumnName = "AUTH_REFERENCE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Auth Number"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piAuthReference)
			' AVSResult, CvvResult and ZipResult each allow 0 to 5 characters. Of the three, only
			' ZipResult is not read-only on insert.
			Dim piAvsResult As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piAvsResult
				.Name = "AVSResult"
				.ColumnName = "AVS_RESULT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "AVS Result"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 5
			End With
			newSchema.Add(piAvsResult)
			' Follows the same required, read-only-on-update amount rule and range as
			' ActualAmount. OriginalAcutalAmount shares the range but is neither required nor
			' read-only.
			Dim piBaseAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			With piBaseAmount
				.Name = "BaseAmount"
				.ColumnName = "BASE_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Base Amount"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0D
				.MaxValue = 9999999999999.99D
			End With
			newSchema.Add(piBaseAmount)
			' One of the entries exposed to advanced search, capped at 10 characters.
			Dim piBatch As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piBatch
				.Name = "Batch"
				.ColumnName = "BATCH"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Batch"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BATCH_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 10
			End With
			newSchema.Add(piBatch)
			Dim piCardholderType As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCardholderType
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
			newSchema.Add(piCardholderType)
			Dim piCardType As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCardType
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
			newSchema.Add(piCardType)
			' Required but given no MaxLength. NewCCAcctNumber has the same CREDIT_CARD_NUMBER
			' reference but is optional and capped at 50 characters.
			Dim piCCAcctNo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCCAcctNo
				.Name = "CCAcctNumber"
				.ColumnName = "CC_ACCT_NO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Credit Card Number"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CREDIT_CARD_NUMBER"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piCCAcctNo)
			Dim piCCAuthorization As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCCAuthorization
				.Name = "CCAuthorization"
				.ColumnName = "CC_AUTHORIZATION"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Authorization"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			newSchema.Add(piCCAuthorization)
			' The billing descriptor entries have separate caps: 25 characters for this
			' description, 35 for the city, and 13 each for phone and URL.
			Dim piCCBillingDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCCBillingDescription
				.Name = "CCBillingDescription"
				.ColumnName = "CREDIT_CARD_BILLING_DESCR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Billing Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 25
			End With
			newSchema.Add(piCCBillingDescription)
			Dim piCCCityBillingDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCCCityBillingDescription
				.Name = "CCCityBillingDescription"
				.ColumnName = "CREDIT_CARD_CITY_BILLING_DESCR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 35
			End With
			newSchema.Add(piCCCityBillingDescription)
			' Required. NewCCExpirationDate and CCStartDate are optional, and none of the three
			' has a date range.
			Dim piCCExpirationDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piCCExpirationDate
				.Name = "CCExpirationDate"
				.ColumnName = "CC_EXP_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Expiration"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piCCExpirationDate)
			' An integer from 0 through 99, so at most two digits.
			Dim piCCIssuerNo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With piCCIssuerNo
				.Name = "CCIssuerNumber"
				.ColumnName = "CC_ISSUER_NO"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Issuer Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 99
			End With
			newSchema.Add(piCCIssuerNo)
			Dim piCCName As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCCName
				.Name = "CCName"
				.ColumnName = "CC_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 80
			End With
			newSchema.Add(piCCName)
			Dim piCCPhoneBillingDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCCPhoneBillingDescription
				.Name = "CCPhoneBillingDescription"
				.ColumnName = "CREDIT_CARD_PHONE_BILLING_DESCR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Phone"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 13
			End With
			newSchema.Add(piCCPhoneBillingDescription)
			Dim piCCStartDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piCCStartDate
				.Name = "CCStartDate"
				.ColumnName = "CC_START_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Begin Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piCCStartDate)
			Dim piCCURLBillingDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCCURLBillingDescription
				.Name = "CCURLBillingDescription"
				.ColumnName = "CREDIT_CARD_URL_BILLING_DESCR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "URL"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 13
			End With
			newSchema.Add(piCCURLBillingDescription)
			' The MODOPER and MODDATE pair mirrors ADDOPER and ADDDATE, but neither modification
			' entry is required.
			Dim piChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			newSchema.Add(piChangedBy)
			Dim piChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piChangedOn)
			Dim piCity As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCity
				.Name = "City"
				.ColumnName = "CITY"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piCity)
			' Capped at 21 characters. LogMessage and RejectReason, under COMMENTS_LONG, allow
			' 2000.
			Dim piComments As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piComments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 21
			End With
			newSchema.Add(piComments)
			' A Long from 0 to 999999999999, which is twelve digits. In this schema it is neither
			' required nor read-only.
			Dim piConcurrencyID As LongValuePropertyInfo = New LongValuePropertyInfo()
			With piConcurrencyID
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			newSchema.Add(piConcurrencyID)
			' Read-only on insert and capped at 10 characters.
			Dim piConfirmationNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piConfirmationNumber
				.Name = "ConfirmationNumber"
				.ColumnName = "CONFIRMATION_NO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Confirmation Number"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 10
			End With
			newSchema.Add(piConfirmationNumber)
			' No length is set here. CountryDescription allows up to 40 characters, and
			' SourceCountry uses CODE_CODE with 24.
			Dim piCountryCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCountryCode
				.Name = "CountryCode"
				.ColumnName = "COUNTRY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Country"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piCountryCode)
			Dim piCountryDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCountryDescription
				.Name = "CountryDescription"
				.ColumnName = "COUNTRY_DESCR"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Country Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 40
			End With
			newSchema.Add(piCountryDescription)
			' The only entry with a KeyPosition, IsAutoNumbered, or IsNumberGeneratedUpfront set
			' to True. KeyPosition 1 makes it the single key part. Its Name must stay equal to the
			' string the keyed Fill adds to the filter, or that Fill would filter on a property
			' this schema does not describe.
			Dim piCRLCreditCardReqAnswerId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With piCRLCreditCardReqAnswerId
				.Name = "CreditCardReqAnswerId"
				.ColumnName = "CCP_REQ_ANS_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Credit Card Req Answer ID"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = True
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			newSchema.Add(piCRLCreditCardReqAnswerId)
			' Required and capped at 6 characters.
			Dim piCurrencyCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCurrencyCode
				.Name = "CurrencyCode"
				.ColumnName = "CURRENCY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Currency"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CURRENCY"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 6
			End With
			newSchema.Add(piCurrencyCode)
			' A NUMERIC_ID Long with no MinValue or MaxValue, like OriginalReceiptNumber.
			' ItemNumber, ReceiptNumber and VoucherNumber use the same reference but allow 0 to
			' 999999999999.
			Dim piCustomerCreditCardProfileId As LongValuePropertyInfo = New LongValuePropertyInfo()
			With piCustomerCreditCardProfileId
				.Name = "CustomerCreditCardProfileId"
				.ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer Credit Card Profile Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piCustomerCreditCardProfileId)
			' Optional, with 0 to 30 characters.
			Dim piCustomerIpAddress As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCustomerIpAddress
				.Name = "CustomerIpAddress"
				.ColumnName = "CUSTOMER_IP_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Customer Ip Address"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PHONE_NUMBER"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 30
			End With
			newSchema.Add(piCustomerIpAddress)
			Dim piCvvResult As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piCvvResult
				.Name = "CvvResult"
				.ColumnName = "CVV_RESULT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cvv Result"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 5
			End With
			newSchema.Add(piCvvResult)
			' A date that is read-only on insert, like AnswerTimestamp.
			Dim piDeferredCCAuthExpDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piDeferredCCAuthExpDate
				.Name = "DeferredCCAuthExpDate"
				.ColumnName = "DEFERRED_CC_AUTH_EXP_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Deferred Auth Exp Date"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piDeferredCCAuthExpDate)
			Dim piEmailAddress As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piEmailAddress
				.Name = "EmailAddress"
				.ColumnName = "EMAIL_ADDRESS"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Email Address"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EMAIL_ADDRESS"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piEmailAddress)
			' Read-only on insert, with 0 to 10 characters.
			Dim piErrorCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piErrorCode
				.Name = "ErrorCode"
				.ColumnName = "ERROR_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Error Code"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10
			End With
			newSchema.Add(piErrorCode)
			' FirstName allows 0 to 40 characters and LastName allows 0 to 60.
			Dim piFirstName As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piFirstName
				.Name = "FirstName"
				.ColumnName = "FIRST_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "First Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 40
			End With
			newSchema.Add(piFirstName)
			Dim piHomePhone As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piHomePhone
				.Name = "HomePhone"
				.ColumnName = "HOME_PHONE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Home Phone"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PHONE_NUMBER"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piHomePhone)
			' A YES_NO flag that is read-only on insert and has no default value.
			Dim piIcvFileMovedFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With piIcvFileMovedFlag
				.Name = "IcvFileMovedFlag"
				.ColumnName = "ICV_FILE_MOVED_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "ICV File Moved"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piIcvFileMovedFlag)
			' A Long from 0 to 999999999999 that is read-only on insert.
			Dim piItemNumber As LongValuePropertyInfo = New LongValuePropertyInfo()
			With piItemNumber
				.Name = "ItemNumber"
				.ColumnName = "ITEM_NUMBER"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Item Number"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			newSchema.Add(piItemNumber)
			Dim piLastName As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piLastName
				.Name = "LastName"
				.ColumnName = "LAST_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Last Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LAST_NAME"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 60
			End With
			newSchema.Add(piLastName)
			' Allows up to 2000 characters, the same as RejectReason.
			Dim piLogMessage As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piLogMessage
				.Name = "LogMessage"
				.ColumnName = "LOG_MESSAGE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Log Message"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 2000
			End With
			newSchema.Add(piLogMessage)
			' The only length read while the schema is built rather than written in.
			Dim piMasterCustomerID As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piMasterCustomerID
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Payor ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				' The CUSTOMER_ID_LENGTH parameter of CUS is fetched from the global data cache
				' with a new BusinessContext and converted by CInt. A parameter value of 10 gives
				' MaxLength 10. A non-numeric value makes CInt throw InvalidCastException, and
				' InitializeSchema ends before the schema is added.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Global.Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			newSchema.Add(piMasterCustomerID)
			' Required and capped at 30 characters.
			Dim piMerchantId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piMerchantId
				.Name = "MerchantId"
				.ColumnName = "MERCHANT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Merchant ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 30
			End With
			newSchema.Add(piMerchantId)
			Dim piNewCardType As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piNewCardType
				.Name = "NewCardType"
				.ColumnName = "NEW_CARD_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "New Card Type"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(piNewCardType)
			Dim piNewCcAcctNo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piNewCcAcctNo
				.Name = "NewCCAcctNumber"
				.ColumnName = "NEW_CC_ACCT_NO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "New Credit Card Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CREDIT_CARD_NUMBER"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			newSchema.Add(piNewCcAcctNo)
			Dim piNewCCExpirationDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piNewCCExpirationDate
				.Name = "NewCCExpirationDate"
				.ColumnName = "NEW_CC_EXP_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "New Expiration"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piNewCCExpirationDate)
			' Allows 0 to 255 characters. RequestToken and OriginalRequestToken share the
			' LONG_DESCRIPTION reference but set no length.
			Dim piNewRequestToken As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piNewRequestToken
				.Name = "NewRequestToken"
				.ColumnName = "NEW_REQUEST_TOKEN"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "New Request Token"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LONG_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 255
			End With
			newSchema.Add(piNewRequestToken)
			' OrganizationId and OrganizationUnitId are both required and capped at 8 characters
			' under the ORG reference.
			Dim piOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 8
			End With
			newSchema.Add(piOrganizationId)
			Dim piOrgUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piOrgUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 8
			End With
			newSchema.Add(piOrgUnitId)
			' Registered as OriginalAcutalAmount, and lookups by property name must use this exact
			' spelling.
			Dim piOriginalAcutalAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
			With piOriginalAcutalAmount
				.Name = "OriginalAcutalAmount"
				.ColumnName = "ORIGINAL_ACTUAL_AMOUNT"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Original Acutal Amount"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0D
				.MaxValue = 9999999999999.99D
			End With
			newSchema.Add(piOriginalAcutalAmount)
			Dim piOriginalAuthReference As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piOriginalAuthReference
				.Name = "OriginalAuthReference"
				.ColumnName = "ORIGINAL_AUTH_REFERENCE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Original Auth"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piOriginalAuthReference)
			' A NUMERIC_ID Long with no range, unlike the required ReceiptNumber.
			Dim piOriginalReceiptNumber As LongValuePropertyInfo = New LongValuePropertyInfo()
			With piOriginalReceiptNumber
				.Name = "OriginalReceiptNumber"
				.ColumnName = "ORIGINAL_RECEIPT_NO"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Original Receipt Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piOriginalReceiptNumber)
			Dim piOriginalReqTypeCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piOriginalReqTypeCode
				.Name = "OriginalReqType"
				.ColumnName = "ORIGINAL_REQ_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Original Request Type"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piOriginalReqTypeCode)
			Dim piOriginalRequestToken As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piOriginalRequestToken
				.Name = "OriginalRequestToken"
				.ColumnName = "ORIGINAL_REQUEST_TOKEN"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Original Request Token"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LONG_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piOriginalRequestToken)
			' No length is set, unlike NewCCAcctNumber.
			Dim piPartialCCAcctNo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piPartialCCAcctNo
				.Name = "PartialCCAccountNumber"
				.ColumnName = "PARTIAL_CC_ACCT_NO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Partial CC Account Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CREDIT_CARD_NUMBER"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piPartialCCAcctNo)
			' Allows 0 to 30 characters.
			Dim piPaymentHandler As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piPaymentHandler
				.Name = "PaymentHandler"
				.ColumnName = "PAYMENT_HANDLER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Payment Handler"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 30
			End With
			newSchema.Add(piPaymentHandler)
			' Read-only on insert and capped at 10 characters.
			Dim piPCCTransactionId As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piPCCTransactionId
				.Name = "PccTransactionId"
				.ColumnName = "PCC_TXN_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "PCC Txn Number"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 10
			End With
			newSchema.Add(piPCCTransactionId)
			' Searchable and capped at 15 characters.
			Dim piPostalCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piPostalCode
				.Name = "PostalCode"
				.ColumnName = "POSTAL_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Postal Code"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "POSTAL_CODE"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 15
			End With
			newSchema.Add(piPostalCode)
			Dim piPrepaidCardFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With piPrepaidCardFlag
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
			newSchema.Add(piPrepaidCardFlag)
			' The processor response code allows 0 to 24 characters and the message 0 to 255; both
			' are read-only on insert.
			Dim piProcessorResponseCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piProcessorResponseCode
				.Name = "ProcessorResponseCode"
				.ColumnName = "PROCESSOR_RESPONSE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Processor Response Code"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(piProcessorResponseCode)
			Dim piProcessorResponseMessage As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piProcessorResponseMessage
				.Name = "ProcessorResponseMessage"
				.ColumnName = "PROCESSOR_RESPONSE_MESSAGE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Processor Response Message"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LONG_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 255
			End With
			newSchema.Add(piProcessorResponseMessage)
			' Required, with a Long value from 0 to 999999999999.
			Dim piReceiptNumber As LongValuePropertyInfo = New LongValuePropertyInfo()
			With piReceiptNumber
				.Name = "ReceiptNumber"
				.ColumnName = "RECEIPT_NO"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Receipt Number"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			newSchema.Add(piReceiptNumber)
			Dim piRejectReason As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piRejectReason
				.Name = "RejectReason"
				.ColumnName = "REJECT_REASON"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Reject Reason"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 2000
			End With
			newSchema.Add(piRejectReason)
			' Required with no length set. ReqStatusDate, which follows, is optional.
			Dim piReqStatusCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piReqStatusCode
				.Name = "ReqStatusCode"
				.ColumnName = "REQ_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Request Status"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piReqStatusCode)
			Dim piReqStatusDate As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piReqStatusDate
				.Name = "ReqStatusDate"
				.ColumnName = "REQ_STATUS_DATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Status Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piReqStatusDate)
			' Required and searchable. Its caption reads Requirement Timestamp even though the
			' property is ReqTimestamp.
			Dim piReqTimestamp As DateValuePropertyInfo = New DateValuePropertyInfo()
			With piReqTimestamp
				.Name = "ReqTimestamp"
				.ColumnName = "REQ_TIMESTAMP"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Requirement Timestamp"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piReqTimestamp)
			' Required and read-only on update, like Application.
			Dim piReqTypeCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piReqTypeCode
				.Name = "ReqTypeCode"
				.ColumnName = "REQ_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Request Type"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piReqTypeCode)
			' Required and capped at 20 characters under USER_ID.
			Dim piRequester As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piRequester
				.Name = "Requester"
				.ColumnName = "REQUESTER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Requester"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			newSchema.Add(piRequester)
			Dim piRequestToken As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piRequestToken
				.Name = "RequestToken"
				.ColumnName = "REQUEST_TOKEN"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Request Token"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LONG_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piRequestToken)
			Dim piResponseCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piResponseCode
				.Name = "ResponseCode"
				.ColumnName = "RESPONSE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Response Code"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			newSchema.Add(piResponseCode)
			Dim piResponseMessage As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piResponseMessage
				.Name = "ResponseMessage"
				.ColumnName = "RESPONSE_MESSAGE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Response Message"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LONG_DESCRIPTION"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 255
			End With
			newSchema.Add(piResponseMessage)
			' Optional, with 0 to 50 characters.
			Dim piSessionID As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piSessionID
				.Name = "SessionID"
				.ColumnName = "SESSION_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Session ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			newSchema.Add(piSessionID)
			' The only entry with a negative MinValue: it spans -999999999999 to 999999999999. A
			' value of -5 is within this range but would fall below VoucherNumber's MinValue of 0.
			Dim piSettlementNumber As LongValuePropertyInfo = New LongValuePropertyInfo()
			With piSettlementNumber
				.Name = "SettlementNumber"
				.ColumnName = "SETTLEMENT_NO"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Settlement Number"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			newSchema.Add(piSettlementNumber)
			Dim piSourceCountryCode As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piSourceCountryCode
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
			newSchema.Add(piSourceCountryCode)
			' No length is set under STATE_CODE.
			Dim piState As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piState
				.Name = "State"
				.ColumnName = "STATE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "State"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "STATE_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			newSchema.Add(piState)
			' An integer from 0 through 999, so at most three digits.
			Dim piSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With piSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			newSchema.Add(piSubCustomerId)
			' Searchable, with a Long value from 0 to 999999999999.
			Dim piVoucherNo As LongValuePropertyInfo = New LongValuePropertyInfo()
			With piVoucherNo
				.Name = "VoucherNumber"
				.ColumnName = "VOUCHER_NO"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Voucher Number"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			newSchema.Add(piVoucherNo)
			' The last entry. The schema is added only after every entry, so an exception in any
			' block, such as the MasterCustomerId conversion, leaves Schemas without it.
			Dim piZipResult As StringValuePropertyInfo = New StringValuePropertyInfo()
			With piZipResult
				.Name = "ZipResult"
				.ColumnName = "ZIP_RESULT"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Zip Result"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 5
			End With
			newSchema.Add(piZipResult)
			' Add the schema to the collection
			Schemas.Add(newSchema)
			_logger.Debug("Exiting InitializeSchema")

		End Sub

		''' <summary>
		''' Retrieves the PropertyDescriptors for CreditCardReqAnswer.
		''' </summary>
		''' <returns>PropertyDesciptorCollection</returns>
		''' <remarks></remarks>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Resolves the type mapped for the item, so the descriptors describe that type rather
			' than the declared CreditCardReqAnswer.
			Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(CreditCardReqAnswer))
			' FlattenHierarchy also finds a public shared PropertyDescriptors declared on a base
			' of that type. If more than one public static overload of that name exists, GetMethod
			' throws AmbiguousMatchException.
			Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			If objMethod IsNot Nothing Then
				' Invoked with no target and no arguments, so only a parameterless shared method
				' works. A result that is not a PropertyDescriptorCollection makes CType throw.
				Return CType(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			Else
				' Used when the type has no such method: TypeDescriptor returns the property
				' descriptors of the mapped type itself.
				Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
			End If
		End Function

	End Class

End Namespace

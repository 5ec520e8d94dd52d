' Holds a typed, data-bindable collection of customer address view records read from the database
' view CUS_ADDRESS_VW. InitializeClass records the collection and item interface types and
' resolves their concrete API types. InitializeSchema builds the column metadata: five key
' columns, value, flag, date and code columns, and a link to the owning customer. Fill loads rows
' by setting the five key values as filter criteria and then calling the base Fill. The remaining
' members forward to the base collection and cast the results to CustomerAddressViewList or
' CustomerAddressView, logging each call through the shared logger.
Imports System.ComponentModel

Imports TIMSS.Enumerations

Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo

Imports Milerel.Logging

Namespace CustomerInfo

	''' <summary>
	''' Serializable is paired with the SerializationInfo constructor below. Bindable and
	''' ListBindable expose the collection to data-binding designers and controls.
	''' </summary>
	<Serializable(), System.ComponentModel.Description("CustomerAddressViewList"), Bindable(True), ListBindable(True)>
	Public Class CustomerAddressViewList
	Inherits BusinessObjectCollection

		''' <summary>
		''' A single logger is shared by every instance of the class. Each member writes Debug
		''' entries through it, mostly tagged with the instance's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Every constructor only forwards to BusinessObjectCollection. The class declares no
        ''' instance fields of its own, so its setup comes from the InitializeClass and
        ''' InitializeSchema overrides.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates the collection for the given user, organization and organization unit. The three
        ''' strings go to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' The name passed here survives InitializeClass, because that method assigns a default
        ''' name only when the current name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub


        ''' <summary>
        ''' This is the deserialization constructor that goes with the Serializable attribute. It
        ''' hands the serialized state to the base, which restores it.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub


#End Region

#Region "Interface Properties"

        ''' <summary>
        ''' Sets up the class identity used by the rest of the collection. InitializeSchema reads
        ''' _List.FullName as its default schema name, so _List must already be set when the schema
        ''' is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Reading Length requires Name to be non-Nothing at this point. An empty name is
            ' replaced, but a name that is already set is kept.
            If (Me.Name.Length = 0) Then
                Me.Name = "CustomerAddressViewList"
            End If
            ' Places this collection in the ApplicationInfo namespace of the enumeration the base
            ' uses.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            ' _List and _Item hold the interface-level types. _ListType and _ItemType hold the
            ' concrete types that App.GetAPITypeForInterface maps them to, so each pair must be
            ' set together.
            _List = GetType(CustomerAddressViewList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerAddressView)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub 'InitializeClass

#End Region

#Region "Members"

		''' <summary>
		''' This typed indexer returns Nothing for an out-of-range index instead of throwing. With
		''' Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing. Callers must
		''' therefore check the result for Nothing.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAddressView
			Get
	' Both bounds are checked before the base indexer is touched, so the base is never asked for
	' an invalid index.
	If (nIndex >= 0 And nIndex < MyBase.Count) Then
		' CType throws InvalidCastException if the stored element is not a CustomerAddressView.
		Return CType(MyBase.Item(nIndex), CustomerAddressView)
	Else
		Return Nothing
	End If
			End Get
		End Property


		''' <summary>
		''' Returns the first element that satisfies Match, or Nothing when no element does. The
		''' search runs over the collection returned by Expand() rather than over Me directly.
		''' </summary>
		Public Overloads Function Find(ByVal Match As System.Predicate(Of CustomerAddressView)) As CustomerAddressView
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerAddressView))")

			' Rejecting Nothing up front gives a clear ArgumentNullException. Without this check,
			' the failure would only surface later, when the predicate is invoked inside the
			' query.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' Expand() is called first so that the query runs against the typed collection it
			' returns.
			Dim collection As CustomerAddressViewList = Me.Expand()

			' Each element is cast before the predicate sees it. FirstOrDefault stops at the first
			' match, so later elements are not evaluated.
			Return (From item In collection
				Let convertedItem As CustomerAddressView = CType(item, CustomerAddressView)
				Where Match(convertedItem) = True
				Select convertedItem).FirstOrDefault()
		End Function


		''' <summary>
		''' Same flow as Find, except that every match is collected. The result is a new List that
		''' is empty, not Nothing, when no element matches. Changing that list does not add to or
		''' remove from this collection.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As System.Predicate(Of CustomerAddressView)) As System.Collections.Generic.List(Of CustomerAddressView)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAddressView))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' As in Find, the predicate is applied to the collection returned by Expand() rather
			' than to Me.
			Dim collection As CustomerAddressViewList = Me.Expand()

			Return (From item In collection
				Let convertedItem As CustomerAddressView = CType(item, CustomerAddressView)
				Where Match(convertedItem) = True
				Select convertedItem).ToList()
		End Function


		''' <summary>
		''' Shadows hides the base Expand so callers holding this type get a typed result. A call
		''' made through a BusinessObjectCollection reference reaches the base method instead and
		''' skips this logging.
		''' </summary>
		Public Shadows Function Expand() As CustomerAddressViewList
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			' CType throws InvalidCastException if the base returns a collection of another type.
			Return CType(MyBase.Expand(), CustomerAddressViewList)
		End Function


		''' <summary>
		''' Forwards newFilter unchanged to the base overload and casts the result to this
		''' collection type.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerAddressViewList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			' The cast has the same requirement as the parameterless Expand: the base result must
			' be a CustomerAddressViewList.
			Return CType(MyBase.Expand(newFilter), CustomerAddressViewList)
		End Function


		''' <summary>
		''' Passes both the filter and the append flag straight through to the base overload. Only
		''' the return type differs from the base method.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerAddressViewList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return CType(MyBase.Expand(newFilter, append), CustomerAddressViewList)
		End Function


		''' <summary>
		''' Loads rows that match all five key columns: MasterCustomerId, SubCustomerId,
		''' CustomerAddressId, AddressTypeCode and PrioritySeq. These are the same columns that
		''' carry KeyPosition 1 to 5 in InitializeSchema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal CustomerAddressId As Long, ByVal AddressTypeCode As String, ByVal PrioritySeq As Integer)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CustomerAddressId As Long,ByVal AddressTypeCode As String,ByVal PrioritySeq As Integer)")

			' Reset clears any criteria left by an earlier Fill or by caller code. Without it, new
			' conditions would be added alongside stale ones.
			Me.Filter.Reset()
			Me.Filter.Add("MasterCustomerId", MasterCustomerId)
			' Numeric keys are stored as strings. For example, SubCustomerId 0 becomes "0",
			' CustomerAddressId 12345 becomes "12345", and PrioritySeq 0 becomes "0". The two
			' string keys are added exactly as passed.
			Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
			Me.Filter.Add("CustomerAddressId", CStr(CustomerAddressId))
			Me.Filter.Add("AddressTypeCode", AddressTypeCode)
			Me.Filter.Add("PrioritySeq", CStr(PrioritySeq))

			' The parameterless Fill must run after every filter value is in place, because it
			' loads using Me.Filter.
			Me.Fill()
		End Sub


		''' <summary>
		''' Returns the new item's index, computed as Count - 1 after the add, which is the last
		''' position. For example, a list holding 2 items returns 2.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerAddressView) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAddressView)")

			' Item is passed to the base as is; nothing here checks it for Nothing or for
			' duplicates.
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function


		''' <summary>
		''' The base creates the new element. The cast returns it typed as CustomerAddressView and
		''' throws InvalidCastException if the element is another type.
		''' </summary>
		Public Overridable Shadows Function Add() As CustomerAddressView
			_logger.Debug(Me.BusinessContext, "Executing Add()")

			Return CType(MyBase.Add(), CustomerAddressView)
		End Function


		''' <summary>
		''' Removal is handed directly to the base; this override adds only the debug log entry.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As CustomerInfo.CustomerAddressView)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAddressView)")


			MyBase.Remove(Item)
		End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Builds one Schema describing the view's columns and registers it on Me.Schemas at the
        ''' very end. If any step throws, for example the cached-parameter lookup, no partial schema
        ''' is registered.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim schema As Schema = New Schema()
            ' IsNullOrEmpty treats both Nothing and "" as "not supplied", so either value falls
            ' back to _List.FullName.
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
            ' The item caption follows the same rule: Nothing or "" falls back to the fixed
            ' caption.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Customer Address View"
            End If
            ' The schema maps to the database view CUS_ADDRESS_VW and is marked with the View
            ' object type rather than a table.
            schema.TableName = "CUS_ADDRESS_VW"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

            ' First key column (KeyPosition 1). Its maximum length is not fixed here; it is read
            ' at run time from application settings.
            Dim MasterCustomerIdProp As StringValuePropertyInfo = New StringValuePropertyInfo()
			With MasterCustomerIdProp
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Author ID"
				.IsValueType = true
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' MaxLength comes from the cached CUS / CUSTOMER_ID_LENGTH application parameter,
				' looked up with a new BusinessContext. CInt throws if the stored value is not
				' numeric, and the exception leaves InitializeSchema before the schema is added.
				.MaxLength = Cint(CachedApplicationParameter.GetCachedData(new BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			schema.Add(MasterCustomerIdProp)

			' Second key column. Values are limited to the range -999 through 999.
			Dim SubCustomerIdProp As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With SubCustomerIdProp
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = true
				.IsRequired = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999
				.MaxValue = 999
			End With
			schema.Add(SubCustomerIdProp)

			' Third key column. Values are limited to ±999,999,999,999 (twelve digits); the L
			' suffix types the bounds as Long to match the property.
			Dim CustomerAddressIdProp As LongValuePropertyInfo = new LongValuePropertyInfo()
			With CustomerAddressIdProp
				.Name = "CustomerAddressId"
				.ColumnName = "CUS_ADDRESS_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Address ID"
				.IsValueType = true
				.IsRequired = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999L
				.MaxValue = 999999999999L
			End With
			schema.Add(CustomerAddressIdProp)

			' Fifth key column (KeyPosition 4 belongs to AddressTypeCode, declared further down).
			' It is required, defaults to 0 and is limited to 0 through 99999.
			Dim PrioritySeqProp As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
			With PrioritySeqProp
				.Name = "PrioritySeq"
				.ColumnName = "PRIORITY_SEQ"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Priority Sequence"
				.IsValueType = true
				.IsRequired = True
				.KeyPosition = 5
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 99999
			End With
			schema.Add(PrioritySeqProp)

			' Required text column. Columns whose TypeRef is "varchar" use a MaxLength of 8000
			' throughout this schema.
			Dim LabelNameProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With LabelNameProp
				.Name = "LabelName"
				.ColumnName = "LABEL_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Payor Label Name"
				.IsValueType = true
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(LabelNameProp)

			' Optional text column. TypeRef FULL_NAME and ADDRESS_LINE columns share the
			' 80-character limit.
			Dim CompanyNameProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With CompanyNameProp
				.Name = "CompanyName"
				.ColumnName = "COMPANY_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Company Name"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(CompanyNameProp)

			Dim AttentionLineProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With AttentionLineProp
				.Name = "AttentionLine"
				.ColumnName = "ATTENTION_LINE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Attention Line"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(AttentionLineProp)

			Dim PersonalLineProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With PersonalLineProp
				.Name = "PersonalLine"
				.ColumnName = "PERSONAL_LINE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Personal Line"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(PersonalLineProp)

			Dim JobTitleProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With JobTitleProp
				.Name = "JobTitle"
				.ColumnName = "JOB_TITLE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Job Title"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(JobTitleProp)

			Dim MailStopProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With MailStopProp
				.Name = "MailStop"
				.ColumnName = "MAIL_STOP"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Mail Stop"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(MailStopProp)

			' The address-label and formatted-text columns that follow are all "varchar" with the
			' 8000 limit. Only FormattedDetail among them is marked required.
			Dim AddressLabelProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With AddressLabelProp
				.Name = "AddressLabel"
				.ColumnName = "ADDRESS_LABEL"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Address Label"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(AddressLabelProp)

			Dim FormattedDetailProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With FormattedDetailProp
				.Name = "FormattedDetail"
				.ColumnName = "FORMATTED_DETAIL"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Formatted Detail"
				.IsValueType = true
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(FormattedDetailProp)

			Dim FormattedAddressProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With FormattedAddressProp
				.Name = "FormattedAddress"
				.ColumnName = "FORMATTED_ADDRESS"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Formatted Address"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(FormattedAddressProp)

			Dim FormattedCityStatePostalProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With FormattedCityStatePostalProp
				.Name = "FormattedCityStatePostal"
				.ColumnName = "FORMATTED_CITY_STATE_POSTAL"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Formatted City State Postal"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 8000
			End With
			schema.Add(FormattedCityStatePostalProp)

			' Boolean flag column. APFlag, ShipToFlag, BillToFlag and DirectoryFlag default to
			' True; ConfidentialFlag, RecurFlag, OneTimeUseFlag and WebMobileDirectory default to
			' False.
			Dim APFlagProp As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
			With APFlagProp
				.Name = "APFlag"
				.ColumnName = "AP_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "AP"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			schema.Add(APFlagProp)

			Dim ShipToFlagProp As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
			With ShipToFlagProp
				.Name = "ShipToFlag"
				.ColumnName = "SHIP_TO_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ship-To Address"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			schema.Add(ShipToFlagProp)

			Dim BillToFlagProp As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
			With BillToFlagProp
				.Name = "BillToFlag"
				.ColumnName = "BILL_TO_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill-To Address"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			schema.Add(BillToFlagProp)

			Dim DirectoryFlagProp As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
			With DirectoryFlagProp
				.Name = "DirectoryFlag"
				.ColumnName = "DIRECTORY_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Add to  Directory"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = True
			End With
			schema.Add(DirectoryFlagProp)

			Dim ConfidentialFlagProp As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
			With ConfidentialFlagProp
				.Name = "ConfidentialFlag"
				.ColumnName = "CONFIDENTIAL_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Confidential Flag"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			schema.Add(ConfidentialFlagProp)

			' Required decimal column. It defaults to 0 and is limited to ±9,999,999,999; the D
			' suffix makes the bounds Decimal literals.
			Dim DirectoryPriorityProp As DecimalValuePropertyInfo = new DecimalValuePropertyInfo()
			With DirectoryPriorityProp
				.Name = "DirectoryPriority"
				.ColumnName = "DIRECTORY_PRIORITY"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Directory Priority"
				.IsValueType = true
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999D
				.MaxValue = 9999999999D
			End With
			schema.Add(DirectoryPriorityProp)

			' Date columns in this schema set no DefaultValue, MinValue or MaxValue, only the
			' datetime TypeRef.
			Dim AddressStatusChangeDateProp As DateValuePropertyInfo = new DateValuePropertyInfo()
			With AddressStatusChangeDateProp
				.Name = "AddressStatusChangeDate"
				.ColumnName = "ADDRESS_STATUS_CHANGE_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Change Date"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			schema.Add(AddressStatusChangeDateProp)

			Dim RecurFlagProp As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
			With RecurFlagProp
				.Name = "RecurFlag"
				.ColumnName = "RECUR_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Recur Flag"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			schema.Add(RecurFlagProp)

			Dim SeasonalStartDateProp As DateValuePropertyInfo = new DateValuePropertyInfo()
			With SeasonalStartDateProp
				.Name = "SeasonalStartDate"
				.ColumnName = "SEASONAL_START_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Seasonal Start Date"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			schema.Add(SeasonalStartDateProp)

			Dim SeasonalEndDateProp As DateValuePropertyInfo = new DateValuePropertyInfo()
			With SeasonalEndDateProp
				.Name = "SeasonalEndDate"
				.ColumnName = "SEASONAL_END_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Seasonal End Date"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			schema.Add(SeasonalEndDateProp)

			Dim OneTimeUseFlagProp As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
			With OneTimeUseFlagProp
				.Name = "OneTimeUseFlag"
				.ColumnName = "ONE_TIME_USE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "One Time Use Flag"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			schema.Add(OneTimeUseFlagProp)

			' Order-number column with a 10-character limit, the ORDER_NO TypeRef length used
			' here.
			Dim OneTimeUseOrderNumberProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With OneTimeUseOrderNumberProp
				.Name = "OneTimeUseOrderNumber"
				.ColumnName = "ONE_TIME_USE_ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "One Time Order Number"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10
			End With
			schema.Add(OneTimeUseOrderNumberProp)

			' The four address lines share the ADDRESS_LINE TypeRef and the 80-character limit.
			Dim Address1Prop As StringValuePropertyInfo = new StringValuePropertyInfo()
			With Address1Prop
				.Name = "Address1"
				.ColumnName = "ADDRESS_1"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Address 1"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(Address1Prop)

			Dim Address2Prop As StringValuePropertyInfo = new StringValuePropertyInfo()
			With Address2Prop
				.Name = "Address2"
				.ColumnName = "ADDRESS_2"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Address 2"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(Address2Prop)

			Dim Address3Prop As StringValuePropertyInfo = new StringValuePropertyInfo()
			With Address3Prop
				.Name = "Address3"
				.ColumnName = "ADDRESS_3"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Address 3"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(Address3Prop)

			Dim Address4Prop As StringValuePropertyInfo = new StringValuePropertyInfo()
			With Address4Prop
				.Name = "Address4"
				.ColumnName = "ADDRESS_4"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Address 4"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 80
			End With
			schema.Add(Address4Prop)

			Dim CityProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With CityProp
				.Name = "City"
				.ColumnName = "CITY"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 40
			End With
			schema.Add(CityProp)

			' State reuses the ADDRESS_CITY TypeRef, so State, City and County all have a
			' 40-character limit.
			Dim StateProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With StateProp
				.Name = "State"
				.ColumnName = "STATE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "State"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 40
			End With
			schema.Add(StateProp)

			' Postal code is limited to 15 characters.
			Dim PostalCodeProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With PostalCodeProp
				.Name = "PostalCode"
				.ColumnName = "POSTAL_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Postal Code"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "POSTAL_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 15
			End With
			schema.Add(PostalCodeProp)

			' One of the few required columns outside the key. Country codes are limited to 5
			' characters.
			Dim CountryCodeProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With CountryCodeProp
				.Name = "CountryCode"
				.ColumnName = "COUNTRY_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Country Code"
				.IsValueType = true
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 5
			End With
			schema.Add(CountryCodeProp)

			Dim CountryDescriptionProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With CountryDescriptionProp
				.Name = "CountryDescription"
				.ColumnName = "COUNTRY_DESCR"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(CountryDescriptionProp)

			Dim CountyProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With CountyProp
				.Name = "County"
				.ColumnName = "COUNTY"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "County"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 40
			End With
			schema.Add(CountyProp)

			' The postal-routing and district columns that follow are all optional "varchar" text
			' with the 8000 limit.
			Dim PostalCarrierRouteProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With PostalCarrierRouteProp
				.Name = "PostalCarrierRoute"
				.ColumnName = "POSTAL_CARRIER_ROUTE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Carrier Route"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(PostalCarrierRouteProp)

			Dim PostalDeliveryPointProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With PostalDeliveryPointProp
				.Name = "PostalDeliveryPoint"
				.ColumnName = "POSTAL_DELIVERY_POINT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Delivery Point"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(PostalDeliveryPointProp)

			Dim CongressionalDistrictProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With CongressionalDistrictProp
				.Name = "CongressionalDistrict"
				.ColumnName = "CONGRESSIONAL_DISTRICT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Congressional District"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(CongressionalDistrictProp)

			Dim SchoolDistrictProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With SchoolDistrictProp
				.Name = "SchoolDistrict"
				.ColumnName = "SCHOOL_DISTRICT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "School District"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(SchoolDistrictProp)

			Dim CommissionDistrictProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With CommissionDistrictProp
				.Name = "CommissionDistrict"
				.ColumnName = "COMMISSION_DISTRICT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Commission District"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(CommissionDistrictProp)

			Dim WardDistrictProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With WardDistrictProp
				.Name = "WardDistrict"
				.ColumnName = "WARD_DISTRICT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ward District"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(WardDistrictProp)

			Dim AssemblyDistrictProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With AssemblyDistrictProp
				.Name = "AssemblyDistrict"
				.ColumnName = "ASSEMBLY_DISTRICT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Assembly District"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(AssemblyDistrictProp)

			' The owner customer identifiers are typed as String with the varchar TypeRef. This
			' differs from the Integer SubCustomerId key column above.
			Dim OwnerMasterCustomerProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With OwnerMasterCustomerProp
				.Name = "OwnerMasterCustomer"
				.ColumnName = "OWNER_MAST_CUST"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Owner Master Customer"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(OwnerMasterCustomerProp)

			Dim OwnerSubCustomerProp As StringValuePropertyInfo = new StringValuePropertyInfo()
			With OwnerSubCustomerProp
				.Name = "OwnerSubCustomer"
				.ColumnName = "OWNER_SUB_CUST"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Owner Sub Customer"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			schema.Add(OwnerSubCustomerProp)

			Dim WebMobileDirectoryProp As BooleanValuePropertyInfo = new BooleanValuePropertyInfo()
			With WebMobileDirectoryProp
				.Name = "WebMobileDirectory"
				.ColumnName = "WEB_MOBILE_DIRECTORY_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Web Mobile Directory"
				.IsValueType = true
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = False
			End With
			schema.Add(WebMobileDirectoryProp)

			' Fourth key column (KeyPosition 4). Its values come from the AppCodeLookup lookup,
			' including entries from the lookup table. The Type parameter set to ADDRESS_TYPE
			' narrows that lookup to one code type.
			Dim AddressTypeCodeProp As CodePropertyInfo = new CodePropertyInfo()
			With AddressTypeCodeProp
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.IncludeEntriesFromLookupTable
				.LookupName = "AppCodeLookup"
				.Name = "AddressTypeCode"
				.ColumnName = "ADDRESS_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Address Type Code"
				.IsValueType = true
				.IsRequired = True
				.KeyPosition = 4
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "ADDRESS_TYPE", False))
			End With
			schema.Add(AddressTypeCodeProp)

			' Uses the same lookup pattern with Type ADDRESS_STATUS. It is required but takes no
			' part in the key.
			Dim AddressStatusCodeProp As CodePropertyInfo = new CodePropertyInfo()
			With AddressStatusCodeProp
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.IncludeEntriesFromLookupTable
				.LookupName = "AppCodeLookup"
				.Name = "AddressStatusCode"
				.ColumnName = "ADDRESS_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Address Status Code"
				.IsValueType = true
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "ADDRESS_STATUS", False))
			End With
			schema.Add(AddressStatusCodeProp)

			' Optional code column, drawn from AppCodeLookup with Type POSTAL_OVERRIDE.
			Dim PostalOverrideCodeProp As CodePropertyInfo = new CodePropertyInfo()
			With PostalOverrideCodeProp
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.IncludeEntriesFromLookupTable
				.LookupName = "AppCodeLookup"
				.Name = "PostalOverrideCode"
				.ColumnName = "POSTAL_OVERRIDE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Postal Override Code"
				.IsValueType = true
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "POSTAL_OVERRIDE", False))
			End With
			schema.Add(PostalOverrideCodeProp)

			' Optional code column, drawn from AppCodeLookup with Type POSTAL_ERROR.
			Dim PostalErrorCodeProp As CodePropertyInfo = new CodePropertyInfo()
			With PostalErrorCodeProp
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.IncludeEntriesFromLookupTable
				.LookupName = "AppCodeLookup"
				.Name = "PostalErrorCode"
				.ColumnName = "POSTAL_ERROR_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Postal Error Code"
				.IsValueType = true
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Type", "POSTAL_ERROR", False))
			End With
			schema.Add(PostalErrorCodeProp)

			' List property linking each address row to its customer. It allows at most one
			' related Customer, drawn from a Customers collection, and is marked as a Prerequisite
			' relationship.
			Dim CustomerProp As ListPropertyInfo = New ListPropertyInfo()
			With CustomerProp
				.Name = "Customer"
				.Type = GetType(Customer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Customer"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' The two pairs join on SubCustomerId and MasterCustomerId, the first two key
				' columns. The Copy flag is set for both pairs.
				.Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True, ValuePropogationFlags.Copy))
			End With
			schema.Add(CustomerProp)
			' Registering the schema last means Me.Schemas only ever receives a fully built
			' schema.
			Me.Schemas.Add(schema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

#End Region

#Region "Custom TypeDescriptors"
		''' <summary>
		''' Shared entry point for data binding that returns the property descriptors of the
		''' concrete item type, not this collection's. The lookup uses reflection, so this class
		''' does not need to know that type at compile time.
		''' </summary>
		Public Shared Overloads Function PropertyDescriptors() As PropertyDescriptorCollection
			' Get the API Type
			Dim publicType = App.GetAPITypeForInterface(GetType(CustomerAddressView))

			' Get the custom TypeDescriptor method on the concrete class
			Dim customMethod = publicType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			' A concrete type without a public static PropertyDescriptors method, declared or
			' inherited through FlattenHierarchy, gets the standard TypeDescriptor result. When
			' the method is found, it is invoked with no target and no arguments, so it must be
			' static and parameterless.
			If customMethod Is Nothing Then
				' Fall back to the default type descriptor
				Return TypeDescriptor.GetProperties(publicType)
			Else
				' Call the custom method on the concrete class
				Return CType(customMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function
#End Region

	End Class

End Namespace

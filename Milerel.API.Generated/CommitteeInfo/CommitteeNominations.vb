' Defines a typed, bindable and serializable collection of committee nomination items stored in
' the COM_NOMINATION table. InitializeClass records the collection and item types.
' InitializeSchema then builds the one schema that maps each property to its column with captions,
' limits and code lookups, and links the nomination to committee, member, structure and customer
' collections. InitializeSchema falls back on the collection type recorded by InitializeClass when
' no schema name is passed. The typed members forward to the base collection and narrow its
' results with casts. Find and FindAll walk the expanded collection, Fill(Long) filters on the
' nomination key before filling, and the shared PropertyDescriptors serves item descriptors to
' binding code.
Option Strict On

Namespace CommitteeInfo

	''' <summary>
	''' The Bindable and ListBindable attributes mark the collection for data-binding tools, and
	''' Serializable pairs with the SerializationInfo constructor below so an instance can be
	''' rebuilt from a serialized stream.
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("CommitteeNominations")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class CommitteeNominations
		Inherits Milerel.API.Core.BusinessObjectCollection
	#Region "Private Declarations"
	''' <summary>
	''' One shared logger serves every instance; InitializeClass and InitializeSchema log entry and
	''' exit through it, and most typed members log one line with the BusinessContext, while
	''' PropertyDescriptors and the indexer log nothing.
	''' </summary>
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger
	#End Region 'Private Declarations

	#Region "Constructors"
		''' <summary>
		''' Parameterless form; all setup is left to the base constructor, as in every constructor
		''' here, none of which adds logic of its own.
		''' </summary>
		Public Sub New
			MyBase.New
		End Sub
		
		''' <summary>
		''' Forwards the user and organization identifiers unchanged to the base collection.
		''' </summary>
		Public Sub New( _
			ByVal UserId As String, _
			ByVal OrgId As String, _
			ByVal OrgUnitId As String)
			
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub 
		
		''' <summary>
		''' Creates the collection under a parent business object with the given name;
		''' InitializeClass replaces only an empty name, so a non-empty name given here survives if
		''' it is already set when initialization runs.
		''' </summary>
		Public Sub New( _
			ByVal Name As String, _
			ByVal ParentObject As Milerel.API.Core.BusinessObject)
			
			MyBase.New(Name, ParentObject)
		End Sub 
		
		''' <summary>
		''' Deserialization constructor for the Serializable pattern; it hands the stored state to
		''' the base class untouched.
		''' </summary>
		Public Sub New (ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	#End Region 'Constructors

	#Region "Initialization and Schema"
		''' <summary>
		''' Records which collection and item types this class stands for; InitializeSchema reads
		''' _List when no schema name is passed, so this has to run before it.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A non-empty name is kept; only an empty one is replaced by the class default.
			If Me.Name.Length = 0 Then
				Me.Name = "CommitteeNominations"
			End If
			Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CommitteeInfo
			' _List and _Item hold the declared types, and _ListType and _ItemType hold what
			' GetAPITypeForInterface returns for them; the shared PropertyDescriptors function
			' resolves the item type the same way.
			_List = GetType(CommitteeNominations)
			_ListType = GetAPITypeForInterface(_List)
			_Item = GetType(CommitteeNomination)
			_ItemType = GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		''' <summary>
		''' Builds the single schema for this collection: 22 value columns first, then three code
		''' lookups, then seven related-list links, and registers it with the base Schemas list only
		''' at the end.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional byVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As Milerel.API.Core.Schema
			
			objSchema = New Milerel.API.Core.Schema
			
			' Both Nothing and an empty string count as not given; without a name the schema takes
			' the collection type's full name, which ends in CommitteeInfo.CommitteeNominations.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			' The item caption follows the same rule, falling back to the singular label.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Committee Nomination"
			End If
			' Every property below that has a ColumnName maps to a column of this table; the list
			' properties carry no column and link through relationship pairs instead.
			objSchema.TableName = "COM_NOMINATION"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table
		
			' Audit column for the creating user: required, at most 20 characters, typed by the
			' USER_ID reference; ChangedBy below has the same shape but is not required.
			Dim objAddedByNewPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
			
			With objAddedByNewPropertyInfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
	
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End with
			objSchema.Add(objAddedByNewPropertyInfo)
			' Clearing the local after Add only drops this method's reference, since the schema
			' holds the property info from here on; every block below ends the same way.
			objAddedByNewPropertyInfo = Nothing

			' The date columns (added, changed, appointed, nominated, suggested, term begin and
			' term end) share the datetime reference, set no length or range, and none is marked
			' required.
			Dim objAddedOnNewPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo
			
			With objAddedOnNewPropertyInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objAddedOnNewPropertyInfo)
			objAddedOnNewPropertyInfo = Nothing

			Dim objAppointedDateNewPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo
			
			With objAppointedDateNewPropertyInfo
				.Name = "AppointedDate"
				.ColumnName = "APPOINTED_DATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Appointed on"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objAppointedDateNewPropertyInfo)
			objAppointedDateNewPropertyInfo = Nothing

			Dim objChangedByNewPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
			
			With objChangedByNewPropertyInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End with
			objSchema.Add(objChangedByNewPropertyInfo)
			objChangedByNewPropertyInfo = Nothing

			Dim objChangedOnNewPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo
			
			With objChangedOnNewPropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objChangedOnNewPropertyInfo)
			objChangedOnNewPropertyInfo = Nothing

			' Free text capped at 2000 characters under the COMMENTS_LONG reference, far wider
			' than the 20-character user columns.
			Dim objCommentsNewPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
			
			With objCommentsNewPropertyInfo
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 2000
			End with
			objSchema.Add(objCommentsNewPropertyInfo)
			objCommentsNewPropertyInfo = Nothing

			' First half of the committee's two-part customer key; together with
			' CommitteeSubCustomer it identifies the committee, and both halves are required and
			' read-only on update, so they are fixed once the row exists.
			Dim objCommitteeMasterCustomerNewPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
			
			With objCommitteeMasterCustomerNewPropertyInfo
				.Name = "CommitteeMasterCustomer"
				.ColumnName = "COMMITTEE_MAST_CUST"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Committee"
	
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.IsReadOnly.OnUpdate = True
   
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' The length limit comes from the cached CUS/CUSTOMER_ID_LENGTH application
				' parameter rather than a constant, so if it holds 10, each master customer column
				' accepts at most 10 characters; the same lookup is repeated for all five master
				' customer columns each time a schema is built, each with a fresh BusinessContext.
				.MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext,"CUS","CUSTOMER_ID_LENGTH").ParameterValue, Integer)
			End with
			objSchema.Add(objCommitteeMasterCustomerNewPropertyInfo)
			objCommitteeMasterCustomerNewPropertyInfo = Nothing

			' The nomination's own key: the only property given a KeyPosition, auto-numbered, and
			' read-only on both insert and update, so callers do not set it; Fill(Long) below
			' filters on it.
			Dim objCommitteeNominationIdNewPropertyInfo As New Milerel.API.Core.LongValuePropertyInfo
			
			With objCommitteeNominationIdNewPropertyInfo
				.Name = "CommitteeNominationId"
				.ColumnName = "COM_NOMINATION_ID"
				.Type = GetType(Long)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Nomination ID"
	
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				' The upper bound has twelve digits, 999,999,999,999, which is beyond Integer's
				' 2,147,483,647, so the property has to be Long.
				.MaxValue = 999999999999
			End with
			objSchema.Add(objCommitteeNominationIdNewPropertyInfo)
			objCommitteeNominationIdNewPropertyInfo = Nothing

			' Sub customer numbers in every pair run from 0 to 999, three digits at most, under
			' the SUB_SEQUENCE reference.
			Dim objCommitteeSubCustomerNewPropertyInfo As New Milerel.API.Core.IntegerValuePropertyInfo
			
			With objCommitteeSubCustomerNewPropertyInfo
				.Name = "CommitteeSubCustomer"
				.ColumnName = "COMMITTEE_SUB_CUST"
				.Type = GetType(Integer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
	
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End with
			objSchema.Add(objCommitteeSubCustomerNewPropertyInfo)
			objCommitteeSubCustomerNewPropertyInfo = Nothing

			' Same Long range as the nomination key, but neither required, read-only nor part of
			' the key.
			Dim objConcurrencyIdNewPropertyInfo As New Milerel.API.Core.LongValuePropertyInfo
			
			With objConcurrencyIdNewPropertyInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End with
			objSchema.Add(objConcurrencyIdNewPropertyInfo)
			objConcurrencyIdNewPropertyInfo = Nothing

			' The member pair is required like the committee pair but is set without the OnUpdate
			' read-only flag that the committee pair carries.
			Dim objMemberMasterCustomerNewPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
			
			With objMemberMasterCustomerNewPropertyInfo
				.Name = "MemberMasterCustomer"
				.ColumnName = "MEMBER_MAST_CUST"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Member ID"
	
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext,"CUS","CUSTOMER_ID_LENGTH").ParameterValue, Integer)
			End with
			objSchema.Add(objMemberMasterCustomerNewPropertyInfo)
			objMemberMasterCustomerNewPropertyInfo = Nothing

			Dim objMemberSubCustomerNewPropertyInfo As New Milerel.API.Core.IntegerValuePropertyInfo
			
			With objMemberSubCustomerNewPropertyInfo
				.Name = "MemberSubCustomer"
				.ColumnName = "MEMBER_SUB_CUST"
				.Type = GetType(Integer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
	
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End with
			objSchema.Add(objMemberSubCustomerNewPropertyInfo)
			objMemberSubCustomerNewPropertyInfo = Nothing

			' The nominated-by, representing and suggested-by pairs are optional: neither half of
			' any of them is required, yet each half is limited like the required pairs.
			Dim objNominatedByMasterCustomerNewPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
			
			With objNominatedByMasterCustomerNewPropertyInfo
				.Name = "NominatedByMasterCustomer"
				.ColumnName = "NOMINATED_BY_MAST_CUST"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Nominated by"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext,"CUS","CUSTOMER_ID_LENGTH").ParameterValue, Integer)
			End with
			objSchema.Add(objNominatedByMasterCustomerNewPropertyInfo)
			objNominatedByMasterCustomerNewPropertyInfo = Nothing

			Dim objNominatedBySubCustomerNewPropertyInfo As New Milerel.API.Core.IntegerValuePropertyInfo
			
			With objNominatedBySubCustomerNewPropertyInfo
				.Name = "NominatedBySubCustomer"
				.ColumnName = "NOMINATED_BY_SUB_CUST"
				.Type = GetType(Integer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End with
			objSchema.Add(objNominatedBySubCustomerNewPropertyInfo)
			objNominatedBySubCustomerNewPropertyInfo = Nothing

			Dim objNominatedDateNewPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo
			
			With objNominatedDateNewPropertyInfo
				.Name = "NominatedDate"
				.ColumnName = "NOMINATED_DATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Nominated on"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objNominatedDateNewPropertyInfo)
			objNominatedDateNewPropertyInfo = Nothing

			Dim objRepresentingMasterCustomerNewPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
			
			With objRepresentingMasterCustomerNewPropertyInfo
				.Name = "RepresentingMasterCustomer"
				.ColumnName = "REPRESENTING_MAST_CUST"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Representing"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext,"CUS","CUSTOMER_ID_LENGTH").ParameterValue, Integer)
			End with
			objSchema.Add(objRepresentingMasterCustomerNewPropertyInfo)
			objRepresentingMasterCustomerNewPropertyInfo = Nothing

			Dim objRepresentingSubCustomerNewPropertyInfo As New Milerel.API.Core.IntegerValuePropertyInfo
			
			With objRepresentingSubCustomerNewPropertyInfo
				.Name = "RepresentingSubCustomer"
				.ColumnName = "REPRESENTING_SUB_CUST"
				.Type = GetType(Integer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End with
			objSchema.Add(objRepresentingSubCustomerNewPropertyInfo)
			objRepresentingSubCustomerNewPropertyInfo = Nothing

			Dim objSuggestedByMasterCustomerNewPropertyInfo As New Milerel.API.Core.StringValuePropertyInfo
			
			With objSuggestedByMasterCustomerNewPropertyInfo
				.Name = "SuggestedByMasterCustomer"
				.ColumnName = "SUGGESTED_BY_MAST_CUST"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Suggested by"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext,"CUS","CUSTOMER_ID_LENGTH").ParameterValue, Integer)
			End with
			objSchema.Add(objSuggestedByMasterCustomerNewPropertyInfo)
			objSuggestedByMasterCustomerNewPropertyInfo = Nothing

			Dim objSuggestedBySubCustomerNewPropertyInfo As New Milerel.API.Core.IntegerValuePropertyInfo
			
			With objSuggestedBySubCustomerNewPropertyInfo
				.Name = "SuggestedBySubCustomer"
				.ColumnName = "SUGGESTED_BY_SUB_CUST"
				.Type = GetType(Integer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End with
			objSchema.Add(objSuggestedBySubCustomerNewPropertyInfo)
			objSuggestedBySubCustomerNewPropertyInfo = Nothing

			Dim objSuggestedDateNewPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo
			
			With objSuggestedDateNewPropertyInfo
				.Name = "SuggestedDate"
				.ColumnName = "SUGGESTED_DATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Suggested on"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objSuggestedDateNewPropertyInfo)
			objSuggestedDateNewPropertyInfo = Nothing

			Dim objTermBeginDateNewPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo
			
			With objTermBeginDateNewPropertyInfo
				.Name = "TermBeginDate"
				.ColumnName = "TERM_BEGIN_DATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Term Begin"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objTermBeginDateNewPropertyInfo)
			objTermBeginDateNewPropertyInfo = Nothing

			Dim objTermEndDateNewPropertyInfo As New Milerel.API.Core.DateValuePropertyInfo
			
			With objTermEndDateNewPropertyInfo
				.Name = "TermEndDate"
				.ColumnName = "TERM_END_DATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Term End"
	
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objTermEndDateNewPropertyInfo)
			objTermEndDateNewPropertyInfo = Nothing

			' Code properties take their allowed values from a lookup rather than from a range;
			' NominationCode uses the application code lookup with no parameters.
			Dim objNominationCodeNewPropertyInfo As New Milerel.API.Core.CodePropertyInfo
			
			With objNominationCodeNewPropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "NominationCode"
				.ColumnName = "NOMINATION_CODE"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Nomination"
	
				.IsValueType = True
				.IsRequired = True
				' The only property in this schema offered to advanced search.
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objNominationCodeNewPropertyInfo)
			objNominationCodeNewPropertyInfo = Nothing

			' Position codes are narrowed to one code set by the Subsystem and Type parameters
			' added below.
			Dim objPositionCodeNewPropertyInfo As New Milerel.API.Core.CodePropertyInfo
			
			With objPositionCodeNewPropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "PositionCode"
				.ColumnName = "POSITION_CODE"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Position"
	
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "COM", false))
				.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "POSITION", false))
			End with
			objSchema.Add(objPositionCodeNewPropertyInfo)
			objPositionCodeNewPropertyInfo = Nothing

			' The sub-position uses the separate subcode lookup and is optional, while
			' NominationCode and PositionCode are both required.
			Dim objPositionSubCodeNewPropertyInfo As New Milerel.API.Core.CodePropertyInfo
			
			With objPositionSubCodeNewPropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppSubcodeLookup"
				.Name = "PositionSubCode"
				.ColumnName = "POSITION_SUBCODE"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Sub-Position"
	
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End with
			objSchema.Add(objPositionSubCodeNewPropertyInfo)
			objPositionSubCodeNewPropertyInfo = Nothing

			' Each list property links this item to rows of another collection by pairing local
			' properties with target properties, and none has a ColumnName; here the committee
			' pair matches MasterCustomerId and SubCustomerId in the CommitteeCustomers
			' collection, with at most one match.
			Dim objCommitteeCustomerNewPropertyInfo As New Milerel.API.Core.ListPropertyInfo
			With objCommitteeCustomerNewPropertyInfo
				.Name = "CommitteeCustomer"
				.Type = GetType(Milerel.API.Generated.CustomerInfo.CommitteeCustomer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Committee Customer"
	
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.CommitteeCustomers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' DoNotCopy is set on both pairs; the True argument appears on every relationship
				' pair in this schema.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("CommitteeMasterCustomer", "MasterCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("CommitteeSubCustomer", "SubCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
			End With
			objSchema.Add(objCommitteeCustomerNewPropertyInfo)
			objCommitteeCustomerNewPropertyInfo = Nothing

			' Committee members are matched on the same committee pair under the same property
			' names on both sides, with MaxOccurs 0 instead of 1.
			Dim objCommitteeMembersNewPropertyInfo As New Milerel.API.Core.ListPropertyInfo
			With objCommitteeMembersNewPropertyInfo
				.Name = "CommitteeMembers"
				.Type = GetType(CommitteeMembers)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Committee Members"
	
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				
				.Relationship.TargetCollectionInterface = GetType(CommitteeMembers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' These are the only pairs in this schema flagged Copy rather than DoNotCopy.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("CommitteeMasterCustomer","CommitteeMasterCustomer", True, Global.TIMSS.Enumerations.ValuePropogationFlags.Copy)) 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("CommitteeSubCustomer","CommitteeSubCustomer", True, Global.TIMSS.Enumerations.ValuePropogationFlags.Copy)) 
			End With
			objSchema.Add(objCommitteeMembersNewPropertyInfo)
			objCommitteeMembersNewPropertyInfo = Nothing

			' Structure masters use the same committee pair, listed sub first, with DoNotCopy and
			' MaxOccurs 0.
			Dim objCommitteeStructureMastersNewPropertyInfo As New Milerel.API.Core.ListPropertyInfo
			With objCommitteeStructureMastersNewPropertyInfo
				.Name = "CommitteeStructureMasters"
				.Type = GetType(CommitteeStructureMasters)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Committee Structure Masters"
	
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				
				.Relationship.TargetCollectionInterface = GetType(CommitteeStructureMasters)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("CommitteeSubCustomer","CommitteeSubCustomer", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("CommitteeMasterCustomer","CommitteeMasterCustomer", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
			End With
			objSchema.Add(objCommitteeStructureMastersNewPropertyInfo)
			objCommitteeStructureMastersNewPropertyInfo = Nothing

			' The member, nominated-by, representing and suggested-by links all point at the
			' general Customers collection rather than CommitteeCustomers, each pairing its own
			' sub and master properties with SubCustomerId and MasterCustomerId, sub first, with
			' at most one match.
			Dim objMemberCustomerNewPropertyInfo As New Milerel.API.Core.ListPropertyInfo
			With objMemberCustomerNewPropertyInfo
				.Name = "MemberCustomer"
				.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Member Customer"
	
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("MemberSubCustomer", "SubCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("MemberMasterCustomer", "MasterCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
			End With
			objSchema.Add(objMemberCustomerNewPropertyInfo)
			objMemberCustomerNewPropertyInfo = Nothing

			Dim objNominatedByCustomerNewPropertyInfo As New Milerel.API.Core.ListPropertyInfo
			With objNominatedByCustomerNewPropertyInfo
				.Name = "NominatedByCustomer"
				.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Nominated By Customer"
	
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("NominatedBySubCustomer", "SubCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("NominatedByMasterCustomer", "MasterCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
			End With
			objSchema.Add(objNominatedByCustomerNewPropertyInfo)
			objNominatedByCustomerNewPropertyInfo = Nothing

			Dim objRepresentingCustomerNewPropertyInfo As New Milerel.API.Core.ListPropertyInfo
			With objRepresentingCustomerNewPropertyInfo
				.Name = "RepresentingCustomer"
				.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Representing Customer"
	
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("RepresentingSubCustomer", "SubCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("RepresentingMasterCustomer", "MasterCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
			End With
			objSchema.Add(objRepresentingCustomerNewPropertyInfo)
			objRepresentingCustomerNewPropertyInfo = Nothing

			Dim objSuggestedByCustomerNewPropertyInfo As New Milerel.API.Core.ListPropertyInfo
			With objSuggestedByCustomerNewPropertyInfo
				.Name = "SuggestedByCustomer"
				.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Suggested By Customer"
	
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("SuggestedBySubCustomer", "SubCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("SuggestedByMasterCustomer", "MasterCustomerId", True, Global.TIMSS.Enumerations.ValuePropogationFlags.DoNotCopy)) 
			End With
			objSchema.Add(objSuggestedByCustomerNewPropertyInfo)
			objSuggestedByCustomerNewPropertyInfo = Nothing


			' The schema joins the base Schemas list only after all 32 properties have been added
			' to it.
			MyBase.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
	#End Region

	#Region "Properties and Methods"

		''' <summary>
		''' Returns the first expanded item for which Match is true, or Nothing when none is; a
		''' Nothing predicate is rejected before any enumeration.
		''' </summary>
		Public Overloads Function Find (ByVal Match As Predicate(Of CommitteeNomination)) As CommitteeNomination
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CommitteeNomination))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' Me.Expand resolves to the typed overload below, which calls the base Expand;
			' DirectCast raises InvalidCastException for any element that is not a
			' CommitteeNomination, and FirstOrDefault stops at the first hit.
			Return (From obj In Me.Expand Select DirectCast(obj, CommitteeNomination)).FirstOrDefault(Function(obj) Match(obj))
		End Function
		
		''' <summary>
		''' Like Find but returns every match in a new List; when nothing matches, the list is empty
		''' rather than Nothing.
		''' </summary>
		Public Overloads Function FindAll (ByVal Match As Predicate(Of CommitteeNomination)) As List(Of CommitteeNomination)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeNomination))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Return (From obj In Me.Expand Select DirectCast(obj, CommitteeNomination)).Where(Function(obj) Match(obj)).ToList
		End Function
		
		''' <summary>
		''' Each Expand overload forwards to the matching base Expand and narrows the result with
		''' CType, which raises InvalidCastException if the base returns some other collection type.
		''' </summary>
		Public Overloads Function Expand() As CommitteeNominations
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), CommitteeNominations)
		End Function

		''' <summary>
		''' The filter is passed through unchanged.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CommitteeNominations
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), CommitteeNominations)
		End Function

		''' <summary>
		''' The append flag is passed through as given; its effect lies with the base Expand.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CommitteeNominations
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), CommitteeNominations)
		End Function
		
		''' <summary>
		''' Loads by nomination key: the existing filter is reset first so earlier criteria cannot
		''' combine with the key, then the id is added as text, so 42 becomes the filter value "42",
		''' and the parameterless Fill runs with that filter.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal CommitteeNominationId as Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CommitteeNominationId As Long)")
			Me.Filter.Reset()			
			Me.Filter.Add("CommitteeNominationId", CStr(CommitteeNominationId))
			Me.Fill()
		End Sub
		
		''' <summary>
		''' The returned index is read from Count after the base Add, so adding to a collection of
		''' three items gives 3, the last position.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.CommitteeInfo.CommitteeNomination) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommitteeInfo.CommitteeNomination)")
			MyBase.Add(Item)
			Return MyBase.Count() - 1
		End Function
		
		''' <summary>
		''' Returns whatever the parameterless base Add produces, cast to CommitteeNomination.
		''' </summary>
		Public Overridable Overloads Function Add() As CommitteeNomination
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), CommitteeNomination)
		End Function
		
		''' <summary>
		''' Typed wrapper that hands the item straight to the base Remove.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As CommitteeNomination)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommitteeInfo.CommitteeNomination)")
			MyBase.Remove(Item)
		End Sub
		
		''' <summary>
		''' Shared so that binding code can get item property descriptors without an instance: it
		''' resolves the item type through GetAPITypeForInterface and prefers a public static
		''' PropertyDescriptors method on that type, inherited ones included through
		''' FlattenHierarchy.
		''' </summary>
		Public Shared Overloads Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim typ As Type = GetAPITypeForInterface(GetType(CommitteeNomination))
			Dim pi As Reflection.MethodInfo = typ.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			
			' Without such a method, the standard TypeDescriptor properties of the type are used;
			' with one, it is invoked with no target and no arguments and its result is cast.
			' GetMethod raises AmbiguousMatchException if several overloads share the name.
			If pi Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(typ)
			Else
				Return CType(pi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
		''' <summary>
		''' Typed default indexer, so nominations(0) yields a CommitteeNomination; an out-of-range
		''' index yields Nothing instead of an exception.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal nIndex As Integer) As CommitteeNomination
		Get
			' With Count 3, indexes 0 to 2 return items while -1 or 3 return Nothing; And
			' evaluates both tests, which has no side effect here.
			If nIndex >= 0 And nIndex < Me.Count Then
				Return  DirectCast(MyBase.Item(nIndex), CommitteeNomination)
			Else
				Return Nothing
			End If
		End Get
		End Property
	#End Region

	End Class
	
End Namespace

' Provides a typed list of fund-raising proposal business objects on top of
' BusinessObjectCollection and describes how they map to the FND_PROPOSAL table. InitializeClass
' sets the collection's name, namespace and list and item types, and InitializeSchema reads those
' settings when it builds the single Schema of column properties, lookups and key positions. Fill
' loads rows by resetting the base Filter to the three key properties and then calling the base
' parameterless Fill. Find and FindAll search the Expand() result rather than the raw list, and
' the Shadows members return this typed collection and item type. Those typed versions apply only
' when the caller holds a FundRaisingProposals reference; a call through a base-typed reference
' reaches the base members instead.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Milerel.API.Core
Imports TIMSS

Namespace FundRaisingInfo
	''' <summary>
	''' Represents a collection of BusinessObject objects.
	''' </summary>
	<Serializable(), _
	 Description("FundRaisingProposals"), _
	 Bindable(True), ListBindable(True)> _
	Public Class FundRaisingProposals
	    Inherits BusinessObjectCollection

	    ''' <summary>
	    ''' One shared logger serves every instance, and each member below writes its entry trace
	    ''' through it.
	    ''' </summary>
	    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		#Region " Class Constructors "
		''' <summary>
		''' Creates a new FundRaisingProposals object.
		''' </summary>
        Public Sub New()
            ' Each constructor only forwards to the base constructor with the same parameters;
            ' this type adds no setup of its own here.
            MyBase.New()
        End Sub
		''' <summary>
		''' Creates a new FundRaisingProposals object.
		''' </summary>
		''' <param name="UserId">Use this User Id.</param>
		''' <param name="OrgId">Use this Org Id.</param>
		''' <param name="OrgUnitId">Use this OrgUnit Id.</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
		''' <summary>
		''' Creates a new FundRaisingProposals object.
		''' </summary>
		''' <param name="Name">Name of object.</param>
		''' <param name="ParentObject">Parent object.</param>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Any name given here is kept, because InitializeClass assigns its default name only
            ' when Name is empty.
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Creates a new FundRaisingProposals object.
        ''' </summary>
        ''' <param name="info">Serialization info.</param>
        ''' <param name="context">Streaming context.</param>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This signature is the one .NET serialization uses to rebuild a Serializable object
            ' whose data comes from a SerializationInfo, so it must remain even though it only
            ' forwards.
            MyBase.New(info, context)
        End Sub
		#End Region

		#Region " Initialization "
        ''' <summary>
        ''' Overrides the base initialization hook and records which list and item types this
        ''' collection uses. InitializeSchema needs _List to be set when it has no name to work
        ''' with.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that came in through the Name/ParentObject constructor is kept; only an empty
            ' name is replaced with the class default.
            If Not Me.Name.Length > 0 Then Me.Name = "FundRaisingProposals"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo
            ' _List and _Item hold the declared collection and item types, and _ListType and
            ' _ItemType hold the types the application maps them to through
            ' GetAPITypeForInterface.
            MyBase._List = GetType(FundRaisingInfo.FundRaisingProposals)
            MyBase._ListType = [Global].App.GetAPITypeForInterface(MyBase._List)
            MyBase._Item = GetType(FundRaisingInfo.FundRaisingProposal)
            MyBase._ItemType = [Global].App.GetAPITypeForInterface(MyBase._Item)
            _logger.Debug("Exiting InitializeClass()")
		End Sub
		#End Region

        #Region "Class Methods and Properties"

        #Region "Find, Add, Remove and Validate Methods"
        ''' <summary>
        ''' Returns the object reference at the specified index.
        ''' </summary>
        ''' <param name="nIndex">Index of the BusinessObject.</param>
        Public Default ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingInfo.FundRaisingProposal
	    	Get
                ' Reads Count through the List(Of BusinessObject) view of this collection. An
                ' out-of-range index returns Nothing instead of throwing: with 3 items, indexes 0
                ' to 2 return proposals, while 3 or -1 return Nothing.
                If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
                    ' The cast assumes every stored item is a FundRaisingProposal; any other item
                    ' type raises InvalidCastException here.
                    Return DirectCast(MyBase.Item(nIndex), FundRaisingInfo.FundRaisingProposal)
	    		Else
	    			Return Nothing
	    		End If
	    	End Get
	    End Property
		''' <summary>
		''' Searches for an element that matches the conditions defined by a specific predicate.
		''' </summary>
		''' <param name="Match">Predicate containing search criteria.</param>
        Public Function Find(ByVal Match As Predicate(Of FundRaisingInfo.FundRaisingProposal)) As FundRaisingInfo.FundRaisingProposal
            _logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingProposal))")
            ' A null predicate is rejected at once instead of failing later inside the query.
            If Match Is Nothing Then Throw (New System.ArgumentNullException("Match"))
            ' Searches the expanded collection returned by Expand(), not the raw list. The LINQ
            ' chain is lazy, so FirstOrDefault stops at the first proposal the predicate accepts
            ' and returns Nothing when none match.
            Return Expand().Select(Function(obj) DirectCast(obj, FundRaisingInfo.FundRaisingProposal)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function
		''' <summary>
		''' Returns all of the elements that match the conditions defined by a predicate.
		''' </summary>
		''' <param name="Match">Predicate containing search criteria.</param>
        Public Function FindAll(ByVal Match As Predicate(Of FundRaisingInfo.FundRaisingProposal)) As List(Of FundRaisingInfo.FundRaisingProposal)
            _logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingProposal))")
            ' The null check is done here because the lambda would otherwise fail only when ToList
            ' enumerates.
            If Match Is Nothing Then Throw (New System.ArgumentNullException("Match"))
            ' Builds a new list in the order of the expanded collection; if nothing matches, the
            ' list is empty, never Nothing.
            Return Expand().Select(Function(obj) DirectCast(obj, FundRaisingInfo.FundRaisingProposal)).Where(Function(obj) Match(obj)).ToList()
		End Function
        ''' <summary>
        ''' Expand inherited child business object fields.
        ''' </summary>
        ''' <returns></returns>
        Public Shadows Function Expand() As FundRaisingInfo.FundRaisingProposals
            _logger.Debug(MyBase.BusinessContext, "Executing Expand()")
            ' The DirectCast assumes the base Expand returns an instance of this class; any other
            ' collection type raises InvalidCastException.
            Return DirectCast(MyBase.Expand(), FundRaisingInfo.FundRaisingProposals)
        End Function
        ''' <summary>
        ''' Expand inherited child business object fields.
        ''' </summary>
        ''' <param name="newFilter">The filter to expand by.</param>
        ''' <returns></returns>
        Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingInfo.FundRaisingProposals
            _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Passes the filter to the base unchanged; only the result type differs from the base
            ' call.
            Return DirectCast(MyBase.Expand(newFilter), FundRaisingInfo.FundRaisingProposals)
        End Function
        ''' <summary>
        ''' Expand inherited child business object fields.
        ''' </summary>
        ''' <param name="newFilter">The filter to expand by.</param>
        ''' <param name="append">Append the current filter.</param>
        ''' <returns></returns>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingInfo.FundRaisingProposals
            _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Passes both arguments to the base unchanged and casts the result in the same way as
            ' the other overloads.
            Return DirectCast(MyBase.Expand(newFilter, append), FundRaisingInfo.FundRaisingProposals)
        End Function

		''' <summary>
		''' Fill table with data.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ProposalId As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            _logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal ProposalId As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' Clearing the filter first stops criteria from an earlier Fill or Expand from
            ' combining with the new ones, so each call selects on these three values alone.
            MyBase.Filter.Reset()

		    ' The three criteria use the property names that InitializeSchema marks as key
		    ' positions 1, 2 and 3, so they select by the full composite key.
		    MyBase.Filter.Add("ProposalId", ProposalId)
		    MyBase.Filter.Add("OrganizationId", OrganizationId)
		    MyBase.Filter.Add("OrganizationUnitId", OrganizationUnitId)

            ' Calls the parameterless Fill, which loads using the filter just built in
            ' MyBase.Filter.
            Me.Fill()
		End Sub
		
		''' <summary>
		''' Adds a BusinessObject to the end of the collection.
		''' </summary>
		''' <param name="Item">The BusinessObject to be added to the end of the collection.</param>
        Public Overridable Shadows Function Add(ByVal Item As FundRaisingInfo.FundRaisingProposal) As Integer
            _logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingProposal)")

		    ' List(Of T).Add accepts Nothing, so a null item is appended as it stands.
		    DirectCast(Me, List(Of BusinessObject)).Add(Item)

		    ' Returns the index of the new item: with 2 items before the call, Count becomes 3 and
		    ' the method returns 2.
		    Return DirectCast(Me, List(Of BusinessObject)).Count - 1
		End Function
		''' <summary>
		''' Adds a new BusinessObject to the end of the collection.
		''' </summary>
        Public Overridable Shadows Function Add() As FundRaisingProposal
            _logger.Debug(MyBase.BusinessContext, "Executing Add()")
            ' The base Add creates the new element, and this overload casts it to the typed
            ' proposal for the caller.
            Return DirectCast(MyBase.Add(), FundRaisingInfo.FundRaisingProposal)
        End Function
		''' <summary>
		''' Removes the first occurrence of a specific object from the collection.
		''' </summary>
		''' <param name="Item">The object to remove from the collection.</param> 
        Public Overridable Shadows Sub Remove(ByVal Item As FundRaisingInfo.FundRaisingProposal)
            _logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingProposal)")
			' Removal is left entirely to the base, which receives the typed item as a
			' BusinessObject.
			MyBase.Remove(Item)
		End Sub
        #End Region

		#End Region

		#Region " Business Object Schema "
		''' <summary>
		''' Initializes the Properties and Validation Rules. Override 
		''' this method in derived classes to override schema information.
		''' </summary>
		''' <param name="strFullName">New name of the object.</param>
		''' <param name="strItemCaption">New caption of the object.</param>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
		                                         Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

			Dim objSchema As New Schema()			
			
			' A supplied full name takes precedence; otherwise the schema is named after the full
			' name of the _List type set in InitializeClass.
			If Not String.IsNullOrEmpty(strFullName) Then 
				objSchema.Name = strFullName
			Else 
				objSchema.Name = _List.FullName
			End If
			' With no caption supplied, items are captioned "Fundraising Proposal".
			If Not String.IsNullOrEmpty(strItemCaption) Then 
				objSchema.ItemCaption = strItemCaption
			Else 
				objSchema.ItemCaption = "Fundraising Proposal"
			End If
			
			objSchema.TableName = "FND_PROPOSAL"										
		    ' Enables the primary search group for this schema. Only DeadlineDate, ProposalId and
		    ' ProposalStatusCode below set IsAvailableforAdvancedSearch.
		    objSchema.UsePrimarySearchGroup = True 

			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' The four audit columns (ADDOPER, ADDDATE, MODOPER, MODDATE) follow one pattern, user
			' IDs limited to 20 characters and plain datetimes, and only AddedBy is required.
			Dim objAddedBy As New StringValuePropertyInfo()
			With objAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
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
			objSchema.Add(objAddedBy)
			
			Dim objAddedOn As New DateValuePropertyInfo()
			With objAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objAddedOn)
			
			Dim objChangedBy As New StringValuePropertyInfo()
			With objChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			objSchema.Add(objChangedBy)
			
			Dim objChangedOn As New DateValuePropertyInfo()
			With objChangedOn
				.Name = "ChangedOn"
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
			objSchema.Add(objChangedOn)
			
			Dim objComments As New StringValuePropertyInfo()
			With objComments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_MEDIUM"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 225
			End With
			objSchema.Add(objComments)
			
			' The version column is held as Int64 in the range 0 to 999999999999, which is twelve
			' digits.
			Dim objConcurrencyId As New LongValuePropertyInfo()
			With objConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(objConcurrencyId)
			
			' Contact email, person and phone are optional, non-Unicode strings with length limits
			' of 100, 80 and 100.
			Dim objContactEmailAddress As New StringValuePropertyInfo()
			With objContactEmailAddress
				.Name = "ContactEmailAddress"
				.ColumnName = "CONTACT_EMAIL_ADDRESS"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Contact Email"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EMAIL_ADDRESS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 100
			End With
			objSchema.Add(objContactEmailAddress)
			
			Dim objContactPerson As New StringValuePropertyInfo()
			With objContactPerson
				.Name = "ContactPerson"
				.ColumnName = "CONTACT_PERSON"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Person Contacted"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 80
			End With
			objSchema.Add(objContactPerson)
			
			Dim objContactPhone As New StringValuePropertyInfo()
			With objContactPhone
				.Name = "ContactPhone"
				.ColumnName = "CONTACT_PHONE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Phone"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 100
			End With
			objSchema.Add(objContactPhone)
			
			' Of the five date properties, only DeadlineDate can be used in advanced search; the
			' others just map a column.
			Dim objDeadlineDate As New DateValuePropertyInfo()
			With objDeadlineDate
				.Name = "DeadlineDate"
				.ColumnName = "DEADLINE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Due Date"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objDeadlineDate)
			
			Dim objDecisionDate As New DateValuePropertyInfo()
			With objDecisionDate
				.Name = "DecisionDate"
				.ColumnName = "DECISION_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Decision Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objDecisionDate)
			
			Dim objDescription As New StringValuePropertyInfo()
			With objDescription
				.Name = "Description"
				.ColumnName = "DESCRIPTION"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Description"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_SHORT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 100
			End With
			objSchema.Add(objDescription)
			
			' ExpectedAmount and RequestedAmount share the same rule: they are required, default
			' to 0 and range from 0 to 9999999999999.99, so thirteen integer digits and two
			' decimals, with no negative amounts.
			Dim objExpectedAmount As New DecimalValuePropertyInfo()
			With objExpectedAmount
				.Name = "ExpectedAmount"
				.ColumnName = "EXPECTED_AMOUNT"
				.Type = GetType(System.Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Expected Amount"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999999.99D
			End With
			objSchema.Add(objExpectedAmount)
			
			Dim objMasterCustomerId As New StringValuePropertyInfo()
			With objMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bill-To ID"
				.IsValueType = True
				.IsRequired = True
				' OnUpdate read-only means the customer can be set when the proposal is created
				' but not changed later. The same flag is set on the org, org unit, proposal and
				' sub-customer keys.
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The maximum length comes from the cached CUS/CUSTOMER_ID_LENGTH application
				' parameter when the schema is built, using a new BusinessContext. CInt raises an
				' exception if that value is not numeric, and schema building then stops.
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(objMasterCustomerId)
						
			Dim objOrganizationId As New StringValuePropertyInfo()
			With objOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' OrganizationId is the second part of the composite key, after ProposalId and
				' before OrganizationUnitId.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			objSchema.Add(objOrganizationId)

			' OrganizationUnitId also uses the ORG type reference with an 8-character limit, and
			' it completes the key at position 3.
			Dim objOrganizationUnitId As New StringValuePropertyInfo()
			With objOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 8
			End With
			objSchema.Add(objOrganizationUnitId)
			
			Dim objProposalId As New StringValuePropertyInfo()
			With objProposalId
				.Name = "ProposalId"
				.ColumnName = "PROPOSAL_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Proposal ID"
				' ProposalId is the only property that is auto-numbered and generated upfront, so
				' its value exists before the row is saved; it is key position 1.
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = True
				.Unicode = False
				.TypeRef = "CODE_TYPE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objProposalId)
			
			' Purpose allows the longest text, at 2000 characters.
			Dim objPurpose As New StringValuePropertyInfo()
			With objPurpose
				.Name = "Purpose"
				.ColumnName = "PURPOSE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Purpose"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 2000
			End With
			objSchema.Add(objPurpose)
			
			Dim objRequestedAmount As New DecimalValuePropertyInfo()
			With objRequestedAmount
				.Name = "RequestedAmount"
				.ColumnName = "REQUESTED_AMOUNT"
				.Type = GetType(System.Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Requested Amount"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999999.99D
			End With
			objSchema.Add(objRequestedAmount)
			
			Dim objReviewDate As New DateValuePropertyInfo()
			With objReviewDate
				.Name = "ReviewDate"
				.ColumnName = "REVIEW_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Review Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objReviewDate)
			
			' The sub-customer number is an Int32 limited to 0 to 999 and pairs with
			' MasterCustomerId. Both are required and locked after creation.
			Dim objSubCustomerId As New IntegerValuePropertyInfo()
			With objSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.Add(objSubCustomerId)
			
			Dim objSubmissionDate As New DateValuePropertyInfo()
			With objSubmissionDate
				.Name = "SubmissionDate"
				.ColumnName = "SUBMISSION_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Submission Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			objSchema.Add(objSubmissionDate)
			
			' Appeal, Campaign and Fund are dynamic code lookups that all pass ORG_ID and
			' ORG_UNIT_ID with the names of this schema's OrganizationId and OrganizationUnitId
			' properties, so each lookup is tied to the proposal's organization values.
			Dim objAppeal As New CodePropertyInfo()
			With objAppeal
				.LookupType = LookupEnums.LookupConfigType.DynamicLookup
				.LookupName = "AppealListLookup"
				.Name = "Appeal"
				.ColumnName = "APPEAL"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Appeal"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "APPEAL_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			objSchema.Add(objAppeal)
			
			Dim objCampaign As New CodePropertyInfo()
			With objCampaign
				.LookupType = LookupEnums.LookupConfigType.DynamicLookup
				.LookupName = "FundCampaignLookup"
				.Name = "Campaign"
				.ColumnName = "CAMPAIGN"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Campaign"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CAMPAIGN_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			objSchema.Add(objCampaign)
			
			Dim objFund As New CodePropertyInfo()
			With objFund
				.LookupType = LookupEnums.LookupConfigType.DynamicLookup
				.LookupName = "FundListLookup"
				.Name = "Fund"
				.ColumnName = "FUND"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Fund"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "FUND_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			objSchema.Add(objFund)
			
			' Unlike the dynamic lookups, the status code uses the application code lookup with
			' the fixed pairs Subsystem=FND and Type=PROPOSAL_STATUS. It is the only required code
			' property.
			Dim objProposalStatusCode As New CodePropertyInfo()
			With objProposalStatusCode
				.LookupType = LookupEnums.LookupConfigType.AppLookup
				.LookupName = "AppCodeLookup"
				.Name = "ProposalStatusCode"
				.ColumnName = "PROPOSAL_STATUS_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Proposal Status"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "FND", False))
				.Parameters.Add(New CodeParameter("Type", "PROPOSAL_STATUS", False))
			End With
			objSchema.Add(objProposalStatusCode)

			' The schema is added to Schemas only here, after all property definitions are
			' complete.
			Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
		End Sub
		''' <summary>
		''' Initializes the Property Descriptor.
		''' </summary>
		''' <returns></returns>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objPropertyDescriptors As PropertyDescriptorCollection
            Dim objType As Type
            Dim objReturnVal As Object
            Dim objMethod As System.Reflection.MethodInfo

            ' Uses the item type the application maps FundRaisingProposal to, so its descriptors
            ' describe the items, not this collection.
            objType = [Global].App.GetAPITypeForInterface(GetType(FundRaisingInfo.FundRaisingProposal))

            ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
            ' class of the mapped type be found as well.
            objMethod = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)

            If Not objMethod Is Nothing Then
                ' The static method is invoked with no target and no arguments; the CType raises
                ' an exception if it returns anything other than a PropertyDescriptorCollection.
                objReturnVal = objMethod.Invoke(Nothing, Nothing)
                objPropertyDescriptors = CType(objReturnVal, System.ComponentModel.PropertyDescriptorCollection)
            Else
                ' Without such a method, the descriptors come from standard TypeDescriptor
                ' reflection over the mapped type.
                objPropertyDescriptors = TypeDescriptor.GetProperties(objType)
            End If
            Return objPropertyDescriptors
        End Function
        #End Region

    End Class
End Namespace

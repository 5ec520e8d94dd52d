' Defines a data-bindable, serializable collection of customer disclosure records that map to the
' CUS_DISCLOSURE table and relate each record to two customers. InitializeClass records the
' collection and item interface types and resolves the concrete API types for them.
' InitializeSchema builds the column, key, lookup and relationship metadata the base collection
' works from. Find and FindAll take the result of Expand() and search it with a caller-supplied
' predicate. Fill(Long) clears the shared Filter, adds a key condition and then calls the base
' Fill, so any filter set up earlier is lost.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CustomerInfo
    ''' <summary>
    ''' CustomerInfo.CustomerDisclosures
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("CustomerDisclosures")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class CustomerDisclosures
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance. Most methods write Debug entries tagged with the
        ''' instance's BusinessContext, but InitializeClass and InitializeSchema log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' The constructors add nothing of their own. Each one passes its arguments straight to the
        ''' matching BusinessObjectCollection constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Takes the user, organization and organization unit identifiers and hands them to the
        ''' base constructor unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds the collection as a named child of ParentObject. InitializeClass keeps a
        ''' non-empty Name given here and only falls back to the class name when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, matching the standard SerializationInfo/StreamingContext
        ''' pattern that the Serializable attribute on the class relies on.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' Sets up the type information the base collection needs before it can create items or
        ''' build schemas. _List and _Item hold the declared types, while _ListType and _ItemType
        ''' hold whatever App.GetAPITypeForInterface resolves for them.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name supplied through a constructor is kept. Only an empty name is replaced with
            ' the default.
            If Name.Length = 0 Then Name = "CustomerDisclosures"
            MilerelNamespace = NamespaceEnum.CustomerInfo
            _List = GetType(CustomerDisclosures)
            ' The concrete type is looked up through App rather than assumed, so another class can
            ' be registered to stand in for this one.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerDisclosure)
            ' Items created by this collection take the type resolved here, and the Item indexer
            ' casts whatever it returns to CustomerDisclosure.
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerDisclosure 'must declare as Shadows since we add a strongly-typed override
            Get
                ' An index outside 0 to Count-1 returns Nothing instead of throwing. For example,
                ' with Count = 3, indexes 0 to 2 return items, while -1 and 3 both return Nothing.
                ' Both comparisons are always evaluated because the condition uses And.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), CustomerDisclosure)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' Searches for an element that matches the conditions defined by the specified predicate, and returns the first occurrence within the entire CustomerInfo.CustomerDisclosures.
        ''' </summary>
        ''' <param name="Match">The System.Predicate`1 delegate that defines the conditions of the element to search for.</param>
        ''' <returns>The first element that matches the conditions defined by the specified predicate, if found; otherwise, null.</returns>
        Public Overloads Function Find(ByVal Match As Predicate(Of CustomerDisclosure)) As CustomerDisclosure
            ' The search runs over the collection returned by Expand(), not over the current items
            ' alone, so it sees whatever the base Expand supplies.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerDisclosure))")
            ' A null predicate fails straight away with ArgumentNullException, before Expand is
            ' called.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim expanded As CustomerDisclosures = Expand()
            ' Each expanded element is cast to CustomerDisclosure before the predicate runs, so an
            ' element of another type raises InvalidCastException. Elements are tested in order,
            ' and the first match stops the search.
            Return expanded.Select(Function(obj) DirectCast(obj, CustomerDisclosure)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Retrieves all the elements that match the conditions defined by the specified predicate.
        ''' </summary>
        ''' <param name="Match">The System.Predicate`1 delegate that defines the conditions of the elements to search for.</param>
        ''' <returns>A List of CustomerInfo.CustomerDisclosure that contains all the elements that match the conditions defined by the specified predicate, if found; otherwise, an empty list.</returns>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerDisclosure)) As List(Of CustomerDisclosure)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerDisclosure))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expands the collection the same way Find does, so both methods search the same data.
            Dim expanded As CustomerDisclosures = Expand()
            ' Every expanded element is cast and tested. When nothing matches, the result is an
            ' empty List rather than Nothing.
            Return expanded.Select(Function(obj) DirectCast(obj, CustomerDisclosure)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Calls the base Expand and narrows its result to this collection type. If the base
        ''' returns any other collection type, DirectCast throws InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As CustomerDisclosures
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), CustomerDisclosures)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerDisclosures
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Same as Expand(), except newFilter is passed to the base Expand.
            Return DirectCast(MyBase.Expand(newFilter), CustomerDisclosures)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerDisclosures
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Forwards both newFilter and the append flag to the base Expand and casts the result
            ' back to CustomerDisclosures.
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerDisclosures)
        End Function

        ''' <summary>
        ''' Fill this collection with specific customer disclosures
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerDisclosureId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerDisclosureId As Long)")

            ' Reset the filter so other search criteria do not impact this method
            Filter.Reset()

            ' The Long key is turned into text because the filter holds string values. For
            ' example, an id of 42 is added as "42" under the CustomerDisclosureId property name
            ' from the schema.
            Filter.Add("CustomerDisclosureId", CStr(CustomerDisclosureId))
            ' Runs the parameterless Fill, which loads the collection using the filter just
            ' prepared.
            Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the base Add, so the reported index assumes the item was
        ''' appended at the end. For example, with 2 items already present, Count becomes 3 and the
        ''' method returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerDisclosure) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerDisclosure)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base class creates the new item, and it is cast to CustomerDisclosure here.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerDisclosure
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), CustomerDisclosure)
        End Function

        ''' <summary>
        ''' Passes the item to the base Remove with no extra checks. The typed parameter only limits
        ''' which items callers can pass in.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerDisclosure)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerDisclosure)")
            MyBase.Remove(Item)
        End Sub
#Region "Schema Definition"
        ''' <summary>
        ''' Builds a single Schema and registers it in Schemas at the end. Optional arguments can
        ''' override the schema name and item caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As Schema = New Schema()

            ' If strFullName is empty or Nothing, the schema is named after the full name of the
            ' collection type stored in _List. This is why InitializeClass must run first.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            ' The item caption likewise falls back to a fixed caption when none is passed in.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Customer Disclosure"
            End If

            objSchema.TableName = "CUS_DISCLOSURE"

            ' The table is described as a plain table, not some other kind of database object.
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' The primary key comes first, with KeyPosition 1. It is auto-numbered with the number
            ' generated upfront, and it is read-only on update.
            Dim objCustomerDisclosureId As LongValuePropertyInfo = New LongValuePropertyInfo()
            With objCustomerDisclosureId
                .Name = "CustomerDisclosureId"
                .ColumnName = "CUS_DISCLOSURE_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Disclosure Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' The key must lie in the range 0 to 999999999999, which is twelve nines.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(objCustomerDisclosureId)

            ' The organization and organization unit columns are required strings of at most 8
            ' characters. Both are read-only on update.
            Dim objOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationId)

            Dim objOrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(objOrganizationUnitId)

            ' The customer this disclosure belongs to is identified by MasterCustomerId together
            ' with SubCustomerId. Both are required and both are read-only on update.
            Dim objMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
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
                ' The maximum length is not fixed here. It is read from the cached application
                ' parameter CUSTOMER_ID_LENGTH under CUS each time the schema is built. CInt
                ' throws if that parameter's value cannot be converted to an integer.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.Add(objMasterCustomerId)

            Dim objSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With objSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' SubCustomerId defaults to 0 and is limited to the range 0 to 999.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(objSubCustomerId)

            ' The related customer fields follow the same length and range rules as the owning
            ' customer fields. Unlike those fields, they are optional and not read-only on update.
            Dim objRelatedMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objRelatedMasterCustomerId
                .Name = "RelatedMasterCustomerId"
                .ColumnName = "RELATED_MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Related Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Takes its maximum length from the same cached CUSTOMER_ID_LENGTH parameter as
                ' MasterCustomerId, so the two always match.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.Add(objRelatedMasterCustomerId)

            ' Like SubCustomerId, this defaults to 0 and is limited to 0 to 999.
            Dim objRelatedSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With objRelatedSubCustomerId
                .Name = "RelatedSubCustomerId"
                .ColumnName = "RELATED_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Related Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(objRelatedSubCustomerId)

            ' The related customer's name is required text of at most 80 characters, even though
            ' the related customer ID fields are optional.
            Dim objRelatedCustomerName As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objRelatedCustomerName
                .Name = "RelatedCustomerName"
                .ColumnName = "RELATED_CUSTOMER_NAME"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Related Customer Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.Add(objRelatedCustomerName)

            ' BeginDate is required, while EndDate below is optional.
            Dim objBeginDate As DateValuePropertyInfo = New DateValuePropertyInfo()
            With objBeginDate
                .Name = "BeginDate"
                .ColumnName = "BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objBeginDate)

            Dim objEndDate As DateValuePropertyInfo = New DateValuePropertyInfo()
            With objEndDate
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objEndDate)

            ' This description and Comments below are both optional text of at most 2000
            ' characters.
            Dim objDisclosureProductDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objDisclosureProductDescription
                .Name = "DisclosureProductDescription"
                .ColumnName = "DISCLOSURE_PRODUCT_DESCR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Disclosure Product Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With
            objSchema.Add(objDisclosureProductDescription)

            ' IncludeEndedDisclosureFlag is a Boolean that defaults to False.
            Dim objIncludeEndedDisclosureFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            With objIncludeEndedDisclosureFlag
                .Name = "IncludeEndedDisclosureFlag"
                .ColumnName = "INCLUDE_ENDED_DISCLOSURE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Include Ended Disclosure Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(objIncludeEndedDisclosureFlag)

            ' OriginalDisclosureDate is required and read-only on update, so the date captured
            ' when a record is created stays fixed.
            Dim objOriginalDisclosureDate As DateValuePropertyInfo = New DateValuePropertyInfo()
            With objOriginalDisclosureDate
                .Name = "OriginalDisclosureDate"
                .ColumnName = "ORIGINAL_DISCLOSURE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Original Disclosure Date"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default is the date part of App.ServerDateTime, read when this schema is
                ' built. It is not read again when each record is created.
                .DefaultValue = App.ServerDateTime.Date
            End With
            objSchema.Add(objOriginalDisclosureDate)

            ' LastDisclosureVerificationDate is required but, unlike the original date, can be
            ' changed on update.
            Dim objLastDisclosureVerificationDate As DateValuePropertyInfo = New DateValuePropertyInfo()
            With objLastDisclosureVerificationDate
                .Name = "LastDisclosureVerificationDate"
                .ColumnName = "LAST_DISCLOSURE_VERIFICATION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Last Disclosure Verification Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' Like the original date, this default is read from the server clock once, when
                ' the schema is built.
                .DefaultValue = App.ServerDateTime.Date
            End With
            objSchema.Add(objLastDisclosureVerificationDate)

            ' RespondentUserId is optional text of at most 20 characters, the same size limit as
            ' the AddedBy and ChangedBy user fields.
            Dim objRespondentUserId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objRespondentUserId
                .Name = "RespondentUserId"
                .ColumnName = "RESPONDENT_USER_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Respondent User Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(objRespondentUserId)

            Dim objComments As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objComments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With
            objSchema.Add(objComments)

            ' The audit fields map to ADDDATE/ADDOPER and MODDATE/MODOPER. The added pair is
            ' required and the changed pair is optional.
            Dim objAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objAddedOn)

            Dim objAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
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
            objSchema.Add(objAddedBy)

            Dim objChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objChangedOn)

            Dim objChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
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
            objSchema.Add(objChangedBy)

            ' ConcurrencyId is required and defaults to 0. Its range is symmetric around zero,
            ' from -999999999999 to 999999999999.
            Dim objConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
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
            objSchema.Add(objConcurrencyId)

            ' Values for this code field are checked through the AppCodeLookup configuration
            ' rather than a fixed range.
            Dim objDisclosureRelationshipCode As CodePropertyInfo = New CodePropertyInfo()
            With objDisclosureRelationshipCode
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "DisclosureRelationshipCode"
                .ColumnName = "DISCLOSURE_RELATIONSHIP_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Disclosure Relationship Code"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' These two parameters narrow the lookup to one subsystem and one code type.
                .Parameters.Add(New CodeParameter("Subsystem", "ABS"))
                .Parameters.Add(New CodeParameter("Type", "DISCLOSURE_RELATIONSHIP"))
            End With
            objSchema.Add(objDisclosureRelationshipCode)

            ' Links each disclosure to at most one Customer, with MinOccurs 0 and MaxOccurs 1. The
            ' link is typed through the Customers collection.
            Dim objCustomerInfo As ListPropertyInfo = New ListPropertyInfo()
            With objCustomerInfo
                .Name = "CustomerInfo"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' Matches on both key parts by property name: this record's SubCustomerId and
                ' MasterCustomerId against the same-named Customer properties.
                .Relationship.Add(New RelationshipPair("SubCustomerId", "SubCustomerId", True))
                .Relationship.Add(New RelationshipPair("MasterCustomerId", "MasterCustomerId", True))
            End With
            objSchema.Add(objCustomerInfo)

            ' A second link to Customer follows the same pattern as CustomerInfo, but it goes
            ' through the related customer fields.
            Dim objRelatedCustomerInfo As ListPropertyInfo = New ListPropertyInfo()
            With objRelatedCustomerInfo
                .Name = "RelatedCustomerInfo"
                .Type = GetType(CustomerInfo.Customer)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                ' Maps the Related* fields onto the Customer's SubCustomerId and MasterCustomerId.
                ' When the related fields are empty, MinOccurs 0 allows there to be no match.
                .Relationship.Add(New RelationshipPair("RelatedSubCustomerId", "SubCustomerId", True))
                .Relationship.Add(New RelationshipPair("RelatedMasterCustomerId", "MasterCustomerId", True))
            End With
            objSchema.Add(objRelatedCustomerInfo)

            ' Registers the schema only after every property and relationship has been added to
            ' it.
            Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns the PropertyDescriptorCollection for public properties of the API object.
        ''' </summary>
        ''' <returns>The PropertyDescriptorCollection for public properties.</returns>
        ''' <remarks>Used primarily for object data binding.</remarks>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Works from the concrete type registered for the item interface, not from
            ' CustomerDisclosure itself, so data binding sees the resolved type's properties.
            Dim t As Type = App.GetAPITypeForInterface(GetType(CustomerInfo.CustomerDisclosure))

            ' Looks for a public static PropertyDescriptors method on the resolved type, including
            ' one inherited from a base class because of FlattenHierarchy.
            Dim mi As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)

            ' If the resolved type has no such method, the standard TypeDescriptor properties of
            ' that type are returned instead.
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(t)
            Else
                ' Invokes the static method without an instance or arguments and casts its result.
                ' A method with that name that takes parameters would fail at Invoke.
                Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class
End Namespace

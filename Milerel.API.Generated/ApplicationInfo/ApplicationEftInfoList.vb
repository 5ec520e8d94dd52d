' Provides a typed, bindable collection of ApplicationEftInfo business objects backed by the
' APP_EFT_INFO table, built on BusinessObjectCollection. InitializeClass records the declared list
' and item types and resolves the concrete API types the application maps them to.
' InitializeSchema then describes every column, including its lengths, ranges, required flags,
' code lookups and the four key positions, and falls back on the _List type set in
' InitializeClass. Fill with four key values resets the shared Filter, loads it and calls the
' parameterless Fill. Find and FindAll search the result of Expand, and the remaining members log
' and forward to the base with ApplicationEftInfo-typed signatures.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common
Imports Milerel.Common.Core
Imports TIMSS.Enumerations
Imports TIMSS
Namespace ApplicationInfo
''' <summary>
''' Serializable together with the SerializationInfo constructor below lets the collection be
''' rebuilt through the base serialization path, while Bindable and ListBindable expose it to
''' data-binding designers as a list source.
''' </summary>
<Serializable()> _
<Description("ApplicationEftInfoList")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class ApplicationEftInfoList
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' One logger shared by every instance of the class. All messages written through it are at
    ''' Debug level, so they appear only when debug logging is enabled.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Adds nothing beyond the base constructor; any setup comes from BusinessObjectCollection.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' A name given here is kept, because InitializeClass assigns the default name only when Name
    ''' has length zero.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor; the stored state is handed to the base, which owns the
    ''' serialized data.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Sets the collection's identity: a default Name, the namespace enum, and two pairs of types.
    ''' _List and _Item are the declared types, and _ListType and _ItemType are the concrete types
    ''' the application returns for them. Each declared type is assigned before it is passed to
    ''' GetAPITypeForInterface, and InitializeSchema reads _List.FullName when no full name is
    ''' supplied, so these assignments must stay in place for the schema name to resolve.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty name is replaced, so a name passed to the Name/ParentObject constructor or
        ' set earlier survives.
        If Name.Length = 0 Then
            Name = "ApplicationEftInfoList"
        End If
        ' Places the collection in the ApplicationInfo namespace of the API.
        MilerelNamespace = NamespaceEnum.ApplicationInfo
        'List must be overridden for Get List Property
        _List = GetType(ApplicationEftInfoList)
        ' Resolves the concrete list type from the declared one; a registered subclass can be
        ' returned here instead of ApplicationEftInfoList itself.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        'Item is the property that is used to get the Type of object in the List.
        _Item = GetType(ApplicationEftInfo)
        ' The same resolution for the element type, so items created by the base can be a
        ' registered subtype of ApplicationEftInfo.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Shadows, not Overrides: code that holds the collection through a base-class reference gets
    ''' the base indexer, not this one. An out-of-range index returns Nothing instead of throwing.
    ''' With Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing, so callers must
    ''' test for Nothing.
    ''' </summary>
    Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationEftInfo
        Get
            ' NOTE:  No Locking - Trust List Semantics
            If (nIndex >= 0) And (nIndex < MyBase.Count) Then
                ' CType raises InvalidCastException if the stored element is not an
                ' ApplicationEftInfo or a subtype of it.
                Return CType(MyBase.Item(nIndex), ApplicationEftInfo)
            End If
            ' Reached for any negative index or any index at or beyond Count.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first element of the expanded list that satisfies Match, or Nothing when none
    ''' does. The search runs over the list returned by Expand, not by enumerating Me directly.
    ''' Because the LINQ chain is lazy, FirstOrDefault stops evaluating Match at the first hit.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationEftInfo)) As ApplicationEftInfo
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEftInfo))")

        ' The argument is checked before Expand runs, so a null predicate never triggers an
        ' expansion.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' Expand goes through the typed overload below, so the result arrives already converted to
        ' ApplicationEftInfoList.
        Dim expandedList As ApplicationEftInfoList = Expand()
        ' Select casts every BusinessObject to ApplicationEftInfo, and an element of another type
        ' throws during enumeration. Where applies the caller's predicate, and FirstOrDefault
        ' yields Nothing for no match or an empty list.
        Return expandedList.Select(Function(obj As BusinessObject) CType(obj, ApplicationEftInfo)).Where(Function(obj As ApplicationEftInfo) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Works like Find but materialises every match into a new List. When nothing matches it
    ''' returns an empty list, never Nothing, because ToList always creates a list. Changing the
    ''' returned list does not add or remove elements of the collection.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationEftInfo)) As List(Of ApplicationEftInfo)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEftInfo))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim expandedList As ApplicationEftInfoList = Expand()
        ' The cast, filter and ToList run in full here, so Match is evaluated once for every
        ' element of the expanded list.
        Return expandedList.Select(Function(obj As BusinessObject) CType(obj, ApplicationEftInfo)).Where(Function(obj As ApplicationEftInfo) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' This and the next two overloads only log and forward to the base Expand. They exist so that
    ''' callers receive the result typed as ApplicationEftInfoList.
    ''' </summary>
    Public Shadows Function Expand() As ApplicationEftInfoList
        _logger.Debug(BusinessContext, "Executing Expand()")

        Return MyBase.Expand()
    End Function

    ''' <summary>
    ''' The filter is passed through unchanged; how it combines with the current Filter is decided
    ''' by the base.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter) As ApplicationEftInfoList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append flag is forwarded as given; its effect on the existing contents belongs to the
    ''' base implementation.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ApplicationEftInfoList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return MyBase.Expand(newFilter, append)
    End Function

    ''' <summary>
    ''' Loads the list by its key values. The four filter names match the fields that are given a
    ''' KeyPosition in InitializeSchema. Renaming one of those fields means changing the string here
    ''' as well.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CompanyNumber As String, ByVal ProfileCode As String)
        ' The four arguments are added to the shared Filter, and the parameterless Fill then runs
        ' against that Filter, so the two steps must stay in this order.
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CompanyNumber As String,ByVal ProfileCode As String)")

        ' Filter is a member shared with the parameterless Fill. Resetting it first keeps criteria
        ' from an earlier Fill call from being combined with the four added below.
        Filter.Reset()

        ' The adds follow the schema's key order: OrganizationId is key 1, OrganizationUnitId key
        ' 2, CompanyNumber key 3 and ProfileCode key 4.
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("CompanyNumber", CompanyNumber)
        Filter.Add("ProfileCode", ProfileCode)
        ' This call takes no arguments, so it can only see the keys through the Filter built just
        ' above.
        Fill()
    End Sub


    ''' <summary>
    ''' Shadows the base Add with an ApplicationEftInfo parameter and returns the position of the
    ''' new element, computed as Count - 1 after the base Add. For example, with two items present
    ''' before the call, Count becomes 3 and the method returns 2.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As ApplicationEftInfo) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationEftInfo)")
        MyBase.Add(Item)
        ' The index is read after the base Add completes, so it is the position of the last
        ' element at that moment.
        Return MyBase.Count() - 1
    End Function

    ''' <summary>
    ''' Returns the item produced by the base parameterless Add, typed as ApplicationEftInfo so
    ''' callers need no cast.
    ''' </summary>
    Public Overridable Shadows Function Add() As ApplicationEftInfo
        _logger.Debug(BusinessContext, "Executing Add()")

        Return MyBase.Add
    End Function


    ''' <summary>
    ''' Forwards removal to the base, so the base rules for removing an element apply unchanged.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As ApplicationEftInfo)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationEftInfo)")
        MyBase.Remove(Item)
    End Sub


    ''' <summary>
    ''' Builds the single Schema that maps each property of ApplicationEftInfo to a column of
    ''' APP_EFT_INFO and registers it with the collection. Each property info carries the property
    ''' Name, ColumnName, CLR Type, caption, TypeRef and, where set, required flag, key position and
    ''' length or value bounds. The optional arguments override the schema name and item caption;
    ''' when they are empty, the defaults below are used.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        ' Define the complete list of all Database fields that can be accessed via this business entity...
        Dim listSchema As New Schema()
        ' An explicit full name wins. Otherwise the schema is named after _List, which
        ' InitializeClass has to assign first.
        If Not String.IsNullOrEmpty(strFullName) Then
            listSchema.Name = strFullName
        Else
            listSchema.Name = _List.FullName
        End If
        ' Same precedence for the caption: a supplied caption is kept, and an empty one gives the
        ' default.
        If Not String.IsNullOrEmpty(strItemCaption) Then
            listSchema.ItemCaption = strItemCaption
        Else
            listSchema.ItemCaption = "Application Eft Info"
        End If
        ' The physical table all ColumnName values below refer to.
        listSchema.TableName = "APP_EFT_INFO"
        ' Here we are determine which set of properties to use when evaluating security over the complete List.
        ' The general rule of thumb is that if one or more of the Keys to the List are Foreign Keys, then use
        ' the Parent's Primary Group. If all the Keys to the List are owned by this List, then use the Primary Group
        ' of this List. If this cannot straightfowardly determined, then you can explicitly specify which FieldSecurity
        ' Group to use. Normally this is only specified by an expert Milerel developer.
        listSchema.UsePrimarySearchGroup = True


        ' Define the set of General Properties...
        listSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' AddedBy and AddedOn are required audit columns, while ChangedBy and ChangedOn further
        ' down are not marked required. String properties in this schema use MinLength 0 with a
        ' column-specific MaxLength. For AddedBy the limit is 20 characters, the same as
        ' ChangedBy, since both use the USER_ID TypeRef.
        Dim AddedBy As New StringValuePropertyInfo()
        AddedBy.Name = "AddedBy"
        AddedBy.ColumnName = "ADDOPER"
        AddedBy.Type = GetType(String)
        AddedBy.PropertyType = PropertyTypeEnum.Value
        AddedBy.Caption = "Added by"
        AddedBy.IsValueType = True
        AddedBy.IsRequired = True
        AddedBy.IsNumberGeneratedUpfront = False
        AddedBy.Unicode = False
        AddedBy.TypeRef = "USER_ID"
        AddedBy.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        AddedBy.MinLength = 0
        AddedBy.MaxLength = 20
        listSchema.Add(AddedBy)
        ' Date properties set no length or range; only the type, caption and required flag
        ' constrain them.
        Dim AddedOn As New DateValuePropertyInfo()
        AddedOn.Name = "AddedOn"
        AddedOn.ColumnName = "ADDDATE"
        AddedOn.Type = GetType(DateTime)
        AddedOn.PropertyType = PropertyTypeEnum.Value
        AddedOn.Caption = "Added on"
        AddedOn.IsValueType = True
        AddedOn.IsRequired = True
        AddedOn.IsNumberGeneratedUpfront = False
        AddedOn.Unicode = False
        AddedOn.TypeRef = "datetime"
        AddedOn.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        listSchema.Add(AddedOn)
        ' Each string property repeats the same pattern: a Name/ColumnName pair, Unicode = False
        ' and a MaxLength. A BankAccountNumber, for example, is limited to 30 characters.
        Dim BankAccountNumber As New StringValuePropertyInfo()
        BankAccountNumber.Name = "BankAccountNumber"
        BankAccountNumber.ColumnName = "BANK_ACCOUNT_NUMBER"
        BankAccountNumber.Type = GetType(String)
        BankAccountNumber.PropertyType = PropertyTypeEnum.Value
        BankAccountNumber.Caption = "Bank Account Number"
        BankAccountNumber.IsValueType = True
        BankAccountNumber.IsRequired = True
        BankAccountNumber.IsNumberGeneratedUpfront = False
        BankAccountNumber.Unicode = False
        BankAccountNumber.TypeRef = "varchar"
        BankAccountNumber.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        BankAccountNumber.MinLength = 0
        BankAccountNumber.MaxLength = 30
        listSchema.Add(BankAccountNumber)
        ' BankName and CorporateName share a MaxLength of 23.
        Dim BankName As New StringValuePropertyInfo()
        BankName.Name = "BankName"
        BankName.ColumnName = "BANK_NAME"
        BankName.Type = GetType(String)
        BankName.PropertyType = PropertyTypeEnum.Value
        BankName.Caption = "Bank"
        BankName.IsValueType = True
        BankName.IsRequired = True
        BankName.IsNumberGeneratedUpfront = False
        BankName.Unicode = False
        BankName.TypeRef = "varchar"
        BankName.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        BankName.MinLength = 0
        BankName.MaxLength = 23
        listSchema.Add(BankName)
        ' Integer property bounded from 0 to 9, so only single-digit counts fall inside the
        ' declared range. IsRequired is not set here, unlike most other columns.
        Dim BankRejPaymentCollectionAttempts As New IntegerValuePropertyInfo()
        BankRejPaymentCollectionAttempts.Name = "BankRejPaymentCollectionAttempts"
        BankRejPaymentCollectionAttempts.ColumnName = "BANK_REJECTED_PYMT_COLLECTION_ATTEMPTS"
        BankRejPaymentCollectionAttempts.Type = GetType(Integer)
        BankRejPaymentCollectionAttempts.PropertyType = PropertyTypeEnum.Value
        BankRejPaymentCollectionAttempts.Caption = "Bank Rej. Pymt.Collection Attempts:"
        BankRejPaymentCollectionAttempts.IsValueType = True
        BankRejPaymentCollectionAttempts.IsNumberGeneratedUpfront = False
        BankRejPaymentCollectionAttempts.Unicode = False
        BankRejPaymentCollectionAttempts.TypeRef = "numeric"
        BankRejPaymentCollectionAttempts.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        BankRejPaymentCollectionAttempts.MinValue = 0
        BankRejPaymentCollectionAttempts.MaxValue = 9
        listSchema.Add(BankRejPaymentCollectionAttempts)
        ' BeginDate is required, while EndDate further down is optional.
        Dim BeginDate As New DateValuePropertyInfo()
        BeginDate.Name = "BeginDate"
        BeginDate.ColumnName = "BEGIN_DATE"
        BeginDate.Type = GetType(DateTime)
        BeginDate.PropertyType = PropertyTypeEnum.Value
        BeginDate.Caption = "Begin Date"
        BeginDate.IsValueType = True
        BeginDate.IsRequired = True
        BeginDate.IsNumberGeneratedUpfront = False
        BeginDate.Unicode = False
        BeginDate.TypeRef = "datetime"
        BeginDate.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        listSchema.Add(BeginDate)
        ' Optional audit columns; no IsRequired line is set for ChangedBy or ChangedOn.
        Dim ChangedBy As New StringValuePropertyInfo()
        ChangedBy.Name = "ChangedBy"
        ChangedBy.ColumnName = "MODOPER"
        ChangedBy.Type = GetType(String)
        ChangedBy.PropertyType = PropertyTypeEnum.Value
        ChangedBy.Caption = "Modified by"
        ChangedBy.IsValueType = True
        ChangedBy.IsNumberGeneratedUpfront = False
        ChangedBy.Unicode = False
        ChangedBy.TypeRef = "USER_ID"
        ChangedBy.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ChangedBy.MinLength = 0
        ChangedBy.MaxLength = 20
        listSchema.Add(ChangedBy)
        Dim ChangedOn As New DateValuePropertyInfo()
        ChangedOn.Name = "ChangedOn"
        ChangedOn.ColumnName = "MODDATE"
        ChangedOn.Type = GetType(DateTime)
        ChangedOn.PropertyType = PropertyTypeEnum.Value
        ChangedOn.Caption = "Modified on"
        ChangedOn.IsValueType = True
        ChangedOn.IsNumberGeneratedUpfront = False
        ChangedOn.Unicode = False
        ChangedOn.TypeRef = "datetime"
        ChangedOn.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        listSchema.Add(ChangedOn)
        ' Stored with a char TypeRef and limited to 10 characters.
        Dim CompanyIdentification As New StringValuePropertyInfo()
        CompanyIdentification.Name = "CompanyIdentification"
        CompanyIdentification.ColumnName = "COMPANY_IDENTIFICATION"
        CompanyIdentification.Type = GetType(String)
        CompanyIdentification.PropertyType = PropertyTypeEnum.Value
        CompanyIdentification.Caption = "Company ID"
        CompanyIdentification.IsValueType = True
        CompanyIdentification.IsRequired = True
        CompanyIdentification.IsNumberGeneratedUpfront = False
        CompanyIdentification.Unicode = False
        CompanyIdentification.TypeRef = "char"
        CompanyIdentification.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        CompanyIdentification.MinLength = 0
        CompanyIdentification.MaxLength = 10
        listSchema.Add(CompanyIdentification)
        ' Typed as Long because its upper bound of 999999999999 (twelve nines) is far above the
        ' Integer maximum of 2147483647. It starts at DefaultValue 0, and 0 is also its MinValue.
        Dim ConcurrencyId As New LongValuePropertyInfo()
        ConcurrencyId.Name = "ConcurrencyId"
        ConcurrencyId.ColumnName = "CONCURRENCY_ID"
        ConcurrencyId.Type = GetType(Long)
        ConcurrencyId.PropertyType = PropertyTypeEnum.Value
        ConcurrencyId.Caption = "Concurrency ID"
        ConcurrencyId.IsValueType = True
        ConcurrencyId.IsRequired = True
        ConcurrencyId.IsNumberGeneratedUpfront = False
        ConcurrencyId.Unicode = False
        ConcurrencyId.TypeRef = "CONCURRENCY_ID"
        ConcurrencyId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ConcurrencyId.DefaultValue = 0
        ConcurrencyId.MinValue = 0
        ConcurrencyId.MaxValue = 999999999999
        listSchema.Add(ConcurrencyId)
        ' Contact fields are optional; email and phone both allow up to 100 characters, and the
        ' label name allows 80.
        Dim ContactEmail As New StringValuePropertyInfo()
        ContactEmail.Name = "ContactEmail"
        ContactEmail.ColumnName = "CONTACT_EMAIL"
        ContactEmail.Type = GetType(String)
        ContactEmail.PropertyType = PropertyTypeEnum.Value
        ContactEmail.Caption = "Email"
        ContactEmail.IsValueType = True
        ContactEmail.IsNumberGeneratedUpfront = False
        ContactEmail.Unicode = False
        ContactEmail.TypeRef = "EMAIL_ADDRESS"
        ContactEmail.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ContactEmail.MinLength = 0
        ContactEmail.MaxLength = 100
        listSchema.Add(ContactEmail)
        Dim ContactFormattedPhone As New StringValuePropertyInfo()
        ContactFormattedPhone.Name = "ContactFormattedPhone"
        ContactFormattedPhone.ColumnName = "CONTACT_FORMATTED_PHONE"
        ContactFormattedPhone.Type = GetType(String)
        ContactFormattedPhone.PropertyType = PropertyTypeEnum.Value
        ContactFormattedPhone.Caption = "Phone"
        ContactFormattedPhone.IsValueType = True
        ContactFormattedPhone.IsNumberGeneratedUpfront = False
        ContactFormattedPhone.Unicode = False
        ContactFormattedPhone.TypeRef = "PHONE_NUMBER"
        ContactFormattedPhone.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ContactFormattedPhone.MinLength = 0
        ContactFormattedPhone.MaxLength = 100
        listSchema.Add(ContactFormattedPhone)
        Dim ContactLabelName As New StringValuePropertyInfo()
        ContactLabelName.Name = "ContactLabelName"
        ContactLabelName.ColumnName = "CONTACT_LABEL_NAME"
        ContactLabelName.Type = GetType(String)
        ContactLabelName.PropertyType = PropertyTypeEnum.Value
        ContactLabelName.Caption = "Contact"
        ContactLabelName.IsValueType = True
        ContactLabelName.IsNumberGeneratedUpfront = False
        ContactLabelName.Unicode = False
        ContactLabelName.TypeRef = "FULL_NAME"
        ContactLabelName.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ContactLabelName.MinLength = 0
        ContactLabelName.MaxLength = 80
        listSchema.Add(ContactLabelName)
        ' CorporateName is required and shares the 23-character limit of BankName.
        Dim CorporateName As New StringValuePropertyInfo()
        CorporateName.Name = "CorporateName"
        CorporateName.ColumnName = "CORPORATE_NAME"
        CorporateName.Type = GetType(String)
        CorporateName.PropertyType = PropertyTypeEnum.Value
        CorporateName.Caption = "Corporate Name"
        CorporateName.IsValueType = True
        CorporateName.IsRequired = True
        CorporateName.IsNumberGeneratedUpfront = False
        CorporateName.Unicode = False
        CorporateName.TypeRef = "varchar"
        CorporateName.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        CorporateName.MinLength = 0
        CorporateName.MaxLength = 23
        listSchema.Add(CorporateName)
        ' Unlike the other string properties, DebitAccount sets no MinLength or MaxLength, so the
        ' schema itself imposes no length here.
        Dim DebitAccount As New StringValuePropertyInfo()
        DebitAccount.Name = "DebitAccount"
        DebitAccount.ColumnName = "DEBIT_ACCOUNT"
        DebitAccount.Type = GetType(String)
        DebitAccount.PropertyType = PropertyTypeEnum.Value
        DebitAccount.Caption = "Debit Account"
        DebitAccount.IsValueType = True
        DebitAccount.IsRequired = True
        DebitAccount.IsNumberGeneratedUpfront = False
        DebitAccount.Unicode = False
        DebitAccount.TypeRef = "ACCOUNT_NO"
        DebitAccount.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        listSchema.Add(DebitAccount)
        ' EndDate has no IsRequired line, so an entry can be left without an end date.
        Dim EndDate As New DateValuePropertyInfo()
        EndDate.Name = "EndDate"
        EndDate.ColumnName = "END_DATE"
        EndDate.Type = GetType(DateTime)
        EndDate.PropertyType = PropertyTypeEnum.Value
        EndDate.Caption = "End Date"
        EndDate.IsValueType = True
        EndDate.IsNumberGeneratedUpfront = False
        EndDate.Unicode = False
        EndDate.TypeRef = "datetime"
        EndDate.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        listSchema.Add(EndDate)
        ' Same 0 to 9 range as BankRejPaymentCollectionAttempts.
        Dim MaxRejectPaymentCollectionAttempts As New IntegerValuePropertyInfo()
        MaxRejectPaymentCollectionAttempts.Name = "MaxRejectPaymentCollectionAttempts"
        MaxRejectPaymentCollectionAttempts.ColumnName = "MAX_REJECTED_PYMT_COLLECTION_ATTEMPTS"
        MaxRejectPaymentCollectionAttempts.Type = GetType(Integer)
        MaxRejectPaymentCollectionAttempts.PropertyType = PropertyTypeEnum.Value
        MaxRejectPaymentCollectionAttempts.Caption = "Max. Rej. Pymt. Collection Attempts:"
        MaxRejectPaymentCollectionAttempts.IsValueType = True
        MaxRejectPaymentCollectionAttempts.IsNumberGeneratedUpfront = False
        MaxRejectPaymentCollectionAttempts.Unicode = False
        MaxRejectPaymentCollectionAttempts.TypeRef = "numeric"
        MaxRejectPaymentCollectionAttempts.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        MaxRejectPaymentCollectionAttempts.MinValue = 0
        MaxRejectPaymentCollectionAttempts.MaxValue = 9
        listSchema.Add(MaxRejectPaymentCollectionAttempts)
        ' Optional string of up to 100 characters.
        Dim ModemNumber As New StringValuePropertyInfo()
        ModemNumber.Name = "ModemNumber"
        ModemNumber.ColumnName = "MODEM_NUMBER"
        ModemNumber.Type = GetType(String)
        ModemNumber.PropertyType = PropertyTypeEnum.Value
        ModemNumber.Caption = "Modem Number"
        ModemNumber.IsValueType = True
        ModemNumber.IsNumberGeneratedUpfront = False
        ModemNumber.Unicode = False
        ModemNumber.TypeRef = "varchar"
        ModemNumber.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ModemNumber.MinLength = 0
        ModemNumber.MaxLength = 100
        listSchema.Add(ModemNumber)
        ' First key column. Together with OrganizationUnitId (2), CompanyNumber (3) and
        ' ProfileCode (4) it forms the four-part key the Fill overload filters on. Every key
        ' column is required and read-only on update, so its value is fixed once a row exists.
        Dim OrganizationId As New StringValuePropertyInfo()
        OrganizationId.Name = "OrganizationId"
        OrganizationId.ColumnName = "ORG_ID"
        OrganizationId.Type = GetType(String)
        OrganizationId.PropertyType = PropertyTypeEnum.Value
        OrganizationId.Caption = "Organization"
        OrganizationId.IsValueType = True
        OrganizationId.IsRequired = True
        OrganizationId.IsReadOnly.OnUpdate = True
        OrganizationId.KeyPosition = 1
        OrganizationId.IsNumberGeneratedUpfront = False
        OrganizationId.Unicode = False
        OrganizationId.TypeRef = "ORG"
        OrganizationId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        OrganizationId.MinLength = 0
        OrganizationId.MaxLength = 8
        listSchema.Add(OrganizationId)
        ' Key position 2; it has the same ORG TypeRef and 8-character limit as OrganizationId.
        Dim OrganizationUnitId As New StringValuePropertyInfo()
        OrganizationUnitId.Name = "OrganizationUnitId"
        OrganizationUnitId.ColumnName = "ORG_UNIT_ID"
        OrganizationUnitId.Type = GetType(String)
        OrganizationUnitId.PropertyType = PropertyTypeEnum.Value
        OrganizationUnitId.Caption = "Org Unit"
        OrganizationUnitId.IsValueType = True
        OrganizationUnitId.IsRequired = True
        OrganizationUnitId.IsReadOnly.OnUpdate = True
        OrganizationUnitId.KeyPosition = 2
        OrganizationUnitId.IsNumberGeneratedUpfront = False
        OrganizationUnitId.Unicode = False
        OrganizationUnitId.TypeRef = "ORG"
        OrganizationUnitId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        OrganizationUnitId.MinLength = 0
        OrganizationUnitId.MaxLength = 8
        listSchema.Add(OrganizationUnitId)
        ' Key position 4 even though ProfileCode is declared before CompanyNumber: key order
        ' follows KeyPosition, not declaration order. Its limit is 24 characters.
        Dim ProfileCode As New StringValuePropertyInfo()
        ProfileCode.Name = "ProfileCode"
        ProfileCode.ColumnName = "PROFILE_CODE"
        ProfileCode.Type = GetType(String)
        ProfileCode.PropertyType = PropertyTypeEnum.Value
        ProfileCode.Caption = "Profile"
        ProfileCode.IsValueType = True
        ProfileCode.IsRequired = True
        ProfileCode.IsReadOnly.OnUpdate = True
        ProfileCode.KeyPosition = 4
        ProfileCode.IsNumberGeneratedUpfront = False
        ProfileCode.Unicode = False
        ProfileCode.TypeRef = "varchar"
        ProfileCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ProfileCode.MinLength = 0
        ProfileCode.MaxLength = 24
        listSchema.Add(ProfileCode)
        ' Limited to 9 characters.
        Dim RoutingNumber As New StringValuePropertyInfo()
        RoutingNumber.Name = "RoutingNumber"
        RoutingNumber.ColumnName = "ROUTING_NUMBER"
        RoutingNumber.Type = GetType(String)
        RoutingNumber.PropertyType = PropertyTypeEnum.Value
        RoutingNumber.Caption = "Routing Number"
        RoutingNumber.IsValueType = True
        RoutingNumber.IsRequired = True
        RoutingNumber.IsNumberGeneratedUpfront = False
        RoutingNumber.Unicode = False
        RoutingNumber.TypeRef = "varchar"
        RoutingNumber.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        RoutingNumber.MinLength = 0
        RoutingNumber.MaxLength = 9
        listSchema.Add(RoutingNumber)
        Dim ShipAddress1 As New StringValuePropertyInfo()
        ShipAddress1.Name = "ShipAddress1"
        ShipAddress1.ColumnName = "SHIP_ADDRESS_1"
        ShipAddress1.Type = GetType(String)
        ShipAddress1.PropertyType = PropertyTypeEnum.Value
        ShipAddress1.Caption = "Address 1"
        ShipAddress1.IsValueType = True
        ShipAddress1.IsRequired = True
        ShipAddress1.IsNumberGeneratedUpfront = False
        ShipAddress1.Unicode = False
        ShipAddress1.TypeRef = "ADDRESS_LINE"
        ShipAddress1.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipAddress1.MinLength = 0
        ShipAddress1.MaxLength = 80
        listSchema.Add(ShipAddress1)
        Dim ShipAddress2 As New StringValuePropertyInfo()
        ShipAddress2.Name = "ShipAddress2"
        ShipAddress2.ColumnName = "SHIP_ADDRESS_2"
        ShipAddress2.Type = GetType(String)
        ShipAddress2.PropertyType = PropertyTypeEnum.Value
        ShipAddress2.Caption = "Address 2"
        ShipAddress2.IsValueType = True
        ShipAddress2.IsNumberGeneratedUpfront = False
        ShipAddress2.Unicode = False
        ShipAddress2.TypeRef = "ADDRESS_LINE"
        ShipAddress2.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipAddress2.MinLength = 0
        ShipAddress2.MaxLength = 80
        listSchema.Add(ShipAddress2)
        Dim ShipAddress3 As New StringValuePropertyInfo()
        ShipAddress3.Name = "ShipAddress3"
        ShipAddress3.ColumnName = "SHIP_ADDRESS_3"
        ShipAddress3.Type = GetType(String)
        ShipAddress3.PropertyType = PropertyTypeEnum.Value
        ShipAddress3.Caption = "Address 3"
        ShipAddress3.IsValueType = True
        ShipAddress3.IsNumberGeneratedUpfront = False
        ShipAddress3.Unicode = False
        ShipAddress3.TypeRef = "ADDRESS_LINE"
        ShipAddress3.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipAddress3.MinLength = 0
        ShipAddress3.MaxLength = 80
        listSchema.Add(ShipAddress3)
        Dim ShipAddress4 As New StringValuePropertyInfo()
        ShipAddress4.Name = "ShipAddress4"
        ShipAddress4.ColumnName = "SHIP_ADDRESS_4"
        ShipAddress4.Type = GetType(String)
        ShipAddress4.PropertyType = PropertyTypeEnum.Value
        ShipAddress4.Caption = "Address 4"
        ShipAddress4.IsValueType = True
        ShipAddress4.IsNumberGeneratedUpfront = False
        ShipAddress4.Unicode = False
        ShipAddress4.TypeRef = "ADDRESS_LINE"
        ShipAddress4.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipAddress4.MinLength = 0
        ShipAddress4.MaxLength = 80
        listSchema.Add(ShipAddress4)
        ' Required shipping city of up to 40 characters.
        Dim ShipCity As New StringValuePropertyInfo()
        ShipCity.Name = "ShipCity"
        ShipCity.ColumnName = "SHIP_CITY"
        ShipCity.Type = GetType(String)
        ShipCity.PropertyType = PropertyTypeEnum.Value
        ShipCity.Caption = "City"
        ShipCity.IsValueType = True
        ShipCity.IsRequired = True
        ShipCity.IsNumberGeneratedUpfront = False
        ShipCity.Unicode = False
        ShipCity.TypeRef = "ADDRESS_CITY"
        ShipCity.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipCity.MinLength = 0
        ShipCity.MaxLength = 40
        listSchema.Add(ShipCity)
        ' Optional shipping email with the same 100-character limit as ContactEmail.
        Dim ShipEmail As New StringValuePropertyInfo()
        ShipEmail.Name = "ShipEmail"
        ShipEmail.ColumnName = "SHIP_EMAIL"
        ShipEmail.Type = GetType(String)
        ShipEmail.PropertyType = PropertyTypeEnum.Value
        ShipEmail.Caption = "Email"
        ShipEmail.IsValueType = True
        ShipEmail.IsNumberGeneratedUpfront = False
        ShipEmail.Unicode = False
        ShipEmail.TypeRef = "EMAIL_ADDRESS"
        ShipEmail.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipEmail.MinLength = 0
        ShipEmail.MaxLength = 100
        listSchema.Add(ShipEmail)
        ' The ship-to name is required, unlike ContactLabelName, although both allow 80
        ' characters.
        Dim ShipLabelName As New StringValuePropertyInfo()
        ShipLabelName.Name = "ShipLabelName"
        ShipLabelName.ColumnName = "SHIP_LABEL_NAME"
        ShipLabelName.Type = GetType(String)
        ShipLabelName.PropertyType = PropertyTypeEnum.Value
        ShipLabelName.Caption = "Ship-To Name"
        ShipLabelName.IsValueType = True
        ShipLabelName.IsRequired = True
        ShipLabelName.IsNumberGeneratedUpfront = False
        ShipLabelName.Unicode = False
        ShipLabelName.TypeRef = "FULL_NAME"
        ShipLabelName.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipLabelName.MinLength = 0
        ShipLabelName.MaxLength = 80
        listSchema.Add(ShipLabelName)
        ' Optional shipping phone of up to 100 characters.
        Dim ShipPhone As New StringValuePropertyInfo()
        ShipPhone.Name = "ShipPhone"
        ShipPhone.ColumnName = "SHIP_PHONE"
        ShipPhone.Type = GetType(String)
        ShipPhone.PropertyType = PropertyTypeEnum.Value
        ShipPhone.Caption = "Phone"
        ShipPhone.IsValueType = True
        ShipPhone.IsNumberGeneratedUpfront = False
        ShipPhone.Unicode = False
        ShipPhone.TypeRef = "PHONE_NUMBER"
        ShipPhone.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipPhone.MinLength = 0
        ShipPhone.MaxLength = 100
        listSchema.Add(ShipPhone)
        ' Required, up to 15 characters.
        Dim ShipPostalCode As New StringValuePropertyInfo()
        ShipPostalCode.Name = "ShipPostalCode"
        ShipPostalCode.ColumnName = "SHIP_POSTAL_CODE"
        ShipPostalCode.Type = GetType(String)
        ShipPostalCode.PropertyType = PropertyTypeEnum.Value
        ShipPostalCode.Caption = "Postal Code"
        ShipPostalCode.IsValueType = True
        ShipPostalCode.IsRequired = True
        ShipPostalCode.IsNumberGeneratedUpfront = False
        ShipPostalCode.Unicode = False
        ShipPostalCode.TypeRef = "POSTAL_CODE"
        ShipPostalCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipPostalCode.MinLength = 0
        ShipPostalCode.MaxLength = 15
        listSchema.Add(ShipPostalCode)
        ' Required, up to 6 characters.
        Dim ShipStateCode As New StringValuePropertyInfo()
        ShipStateCode.Name = "ShipStateCode"
        ShipStateCode.ColumnName = "SHIP_STATE_CODE"
        ShipStateCode.Type = GetType(String)
        ShipStateCode.PropertyType = PropertyTypeEnum.Value
        ShipStateCode.Caption = "State"
        ShipStateCode.IsValueType = True
        ShipStateCode.IsRequired = True
        ShipStateCode.IsNumberGeneratedUpfront = False
        ShipStateCode.Unicode = False
        ShipStateCode.TypeRef = "STATE_CODE"
        ShipStateCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ShipStateCode.MinLength = 0
        ShipStateCode.MaxLength = 6
        listSchema.Add(ShipStateCode)
        ' Required, up to 11 characters.
        Dim TaxId As New StringValuePropertyInfo()
        TaxId.Name = "TaxId"
        TaxId.ColumnName = "TAX_ID"
        TaxId.Type = GetType(String)
        TaxId.PropertyType = PropertyTypeEnum.Value
        TaxId.Caption = "Sales Tax ID"
        TaxId.IsValueType = True
        TaxId.IsRequired = True
        TaxId.IsNumberGeneratedUpfront = False
        TaxId.Unicode = False
        TaxId.TypeRef = "varchar"
        TaxId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        TaxId.MinLength = 0
        TaxId.MaxLength = 11
        listSchema.Add(TaxId)
        ' A code property rather than a plain value. Its allowed values come from the
        ' CodeMasterTable lookup named FglCompanyOrgUnitLookup, and it is key position 3,
        ' read-only on update. Unlike the value properties above, it sets no
        ' IsNumberGeneratedUpfront.
        Dim CompanyNumber As New CodePropertyInfo()
        CompanyNumber.LookupType = Core.LookupEnums.LookupConfigType.CodeMasterTable
        CompanyNumber.LookupName = "FglCompanyOrgUnitLookup"
        CompanyNumber.Name = "CompanyNumber"
        CompanyNumber.ColumnName = "COMPANY_NUMBER"
        CompanyNumber.Type = GetType(String)
        CompanyNumber.PropertyType = PropertyTypeEnum.Code
        CompanyNumber.Caption = "Company"
        CompanyNumber.IsValueType = True
        CompanyNumber.IsRequired = True
        CompanyNumber.IsReadOnly.OnUpdate = True
        CompanyNumber.KeyPosition = 3
        CompanyNumber.Unicode = False
        CompanyNumber.TypeRef = "COMPANY_NUMBER"
        CompanyNumber.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ' The lookup is parameterised by the row's own OrganizationId and OrganizationUnitId,
        ' mapped to ORG_ID and ORG_UNIT_ID. The valid company numbers therefore depend on those
        ' two key values.
        CompanyNumber.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
        CompanyNumber.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        listSchema.Add(CompanyNumber)
        ' Another code property, resolved through ReceiptCodeListLookup and parameterised the same
        ' way. It is required but is not a key and is not marked read-only on update.
        Dim ReceiptTypeCode As New CodePropertyInfo()
        ReceiptTypeCode.LookupType = Core.LookupEnums.LookupConfigType.CodeMasterTable
        ReceiptTypeCode.LookupName = "ReceiptCodeListLookup"
        ReceiptTypeCode.Name = "ReceiptTypeCode"
        ReceiptTypeCode.ColumnName = "RECEIPT_TYPE_CODE"
        ReceiptTypeCode.Type = GetType(String)
        ReceiptTypeCode.PropertyType = PropertyTypeEnum.Code
        ReceiptTypeCode.Caption = "Receipt Type"
        ReceiptTypeCode.IsValueType = True
        ReceiptTypeCode.IsRequired = True
        ReceiptTypeCode.Unicode = False
        ReceiptTypeCode.TypeRef = "CODE_CODE"
        ReceiptTypeCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
        ReceiptTypeCode.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
        ReceiptTypeCode.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        listSchema.Add(ReceiptTypeCode)

        ' The schema is registered only after every property has been added, so it enters Schemas
        ' in its complete form.
        Me.Schemas.Add(listSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    ''' <summary>
    ''' Shared helper for data binding. It resolves the concrete API type for ApplicationEftInfo and
    ''' looks for a public static PropertyDescriptors method on it. FlattenHierarchy is needed so
    ''' that such a method declared on a base class is also found. If no method matches, the
    ''' descriptors come from TypeDescriptor.GetProperties on that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
        Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationEftInfo))
        Dim method = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
        If (method Is Nothing) Then
            ' Fallback when the resolved type exposes no static PropertyDescriptors method:
            ' standard component-model reflection over its properties.
            Return TypeDescriptor.GetProperties(apiType)
        End If
        ' Invoked with no target and no arguments, so the method found must be static and
        ' parameterless. Its Object result is converted to PropertyDescriptorCollection on return,
        ' and that conversion fails if the method returns anything else.
        Return method.Invoke(Nothing, Nothing)
    End Function
End Class
End Namespace

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace MarketingInfo
    ''' <summary>
    ''' A typed collection of MarketingListMaster rows over the MKT_LIST_MASTER table. It carries
    ''' the column schema, typed lookup and search, loading by key, and adding and removing.
    ''' </summary>
    <Serializable> _
    <Description("MarketingListMasters"), Bindable(True), ListBindable(True)> _
    Public Class MarketingListMasters
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by all instances, because it is Shared and ReadOnly.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"

        ''' <summary>
        ''' The parameterless constructor adds nothing beyond the base call. Nothing in this class
        ''' calls InitializeClass or InitializeSchema itself, so whether a new instance gets its
        ''' name, namespace, type fields and schema depends on the base constructor invoking those
        ''' overrides.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit are handed straight to the base
        ''' constructor, with no checks here.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            ' This class stores none of the three identifiers in a field of its own. An empty or
            ' Nothing value reaches the base exactly as given, and the base alone decides what
            ' happens with it.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Name and ParentObject go to the base unchanged. A non-empty Name given here survives the
        ''' empty-name default in InitializeClass.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            ' ParentObject is typed as BusinessObject, so any business object can be passed as the
            ' owner and this class does not check its kind. An empty Name here ends up like the
            ' parameterless case for naming: if InitializeClass runs, it writes the default name.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the signature the serializer calls to rebuild an ISerializable object. It passes
        ''' straight to the base, so removing it would stop instances of this type from being
        ''' deserialized through the base type's serialization support.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' The StreamingContext is not read in this class. The class declares no instance
            ' fields of its own, only the Shared logger, so there is nothing extra to restore
            ' after the base has rebuilt its state.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Class Initialization"

        ''' <summary>
        ''' As a Protected Overrides, this runs whenever the base chooses to call it. It is the only
        ''' place in this class that assigns the name, MilerelNamespace, _List, _ListType, _Item and
        ''' _ItemType, so any change to those defaults belongs here.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' The entry and exit messages use the Debug overload that takes only a message. The
            ' public helpers further down instead pass Me.BusinessContext with each message.
            _logger.Debug("Entering InitializeClass()")
            ' The name is set only when it is empty, so a name already assigned, such as one given
            ' to New(Name, ParentObject), is kept.
            If Me.Name.Length = 0 Then Me.Name = "MarketingListMasters"
            ' Unlike the Name line above, this assignment has no emptiness check. Any
            ' MilerelNamespace value present before this method runs is replaced by MarketingInfo
            ' every time it runs.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MarketingInfo
            ' _List and _Item keep the declared types. _ListType and _ItemType hold whatever
            ' App.GetAPITypeForInterface maps them to. Both pairs are set here before
            ' InitializeSchema reads _List.
            _List = GetType(MarketingListMasters)
            ' _ListType takes whatever App.GetAPITypeForInterface returns for _List, so it can
            ' differ from _List. Keeping both lets the declared collection type and the mapped
            ' type be read separately by code that needs one or the other.
            _ListType = App.GetAPITypeForInterface(_List)
            ' MarketingListMaster is also the type that the indexer, Find, FindAll and Add() cast
            ' to. Changing it here without changing those casts would leave the declared item type
            ' and the casts disagreeing.
            _Item = GetType(MarketingListMaster)
            ' PropertyDescriptors makes the same App.GetAPITypeForInterface call for
            ' MarketingListMaster, so that member and _ItemType resolve the item type in the same
            ' way as long as the mapping gives the same answer on both calls.
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Default Item Property"

        ''' <summary>
        ''' Default makes this the indexer, so list(i) reaches it and yields a MarketingListMaster
        ''' with no cast by the caller. With three items, list(0) through list(2) return items,
        ''' while list(3) and list(-1) both return Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As MarketingListMaster
            Get
                ' An out-of-range index returns Nothing instead of throwing. This covers a
                ' negative index, an index equal to Count, and any index on an empty collection.
                ' Callers must test for Nothing. `And` evaluates both comparisons, which is
                ' harmless here because neither has side effects.
                If ((nIndex >= 0) _
                            And (nIndex < Me.Count)) Then
                    ' MyBase.Item returns the base element, and CType converts it. If the stored
                    ' element is not a MarketingListMaster, CType throws InvalidCastException, so
                    ' an index inside the range can still fail.
                    Return CType(MyBase.Item(nIndex), MarketingListMaster)
                Else
                    ' A loop written as For i = 0 To Count, one step past the last index, gets
                    ' Nothing on its final pass here instead of an exception, so such an overrun
                    ' shows up only when the Nothing item is used.
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region "Collection Helper Functions"

        ''' <summary>
        ''' Find returns the first match in the expanded collection, or Nothing. For items whose
        ''' ListCode values are A, B and B, a predicate testing ListCode = "B" returns the second
        ''' item. A test for "C" returns Nothing, which is also what an empty collection gives.
        ''' </summary>
        Public Overloads Function Find(Match As Predicate(Of MarketingListMaster)) As MarketingListMaster
            ' Each public helper logs with Me.BusinessContext before doing anything else, so this
            ' line is written even when the predicate check right after it throws.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MarketingListMaster))")
            ' The null check comes before Expand, so a missing predicate fails with
            ' ArgumentNullException before any expansion work is done.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the collection returned by Expand, not over Me directly.
            Dim objList As MarketingListMasters = Me.Expand
            ' FirstOrDefault returns Nothing when no item matches. When several match, the first
            ' one in the expanded collection's order wins.
            Return objList.Select(Of MarketingListMaster)(Function(obj) _
                                                              CType(obj, MarketingListMaster)) _
                                                              .Where(Function(obj) _
                                                                         Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' FindAll keeps every match in expanded order. With ListCode values A, B and B, testing
        ''' for "B" returns a two-item list holding the second and third items. Testing for "C"
        ''' returns an empty list, not Nothing, because ToList always builds a list.
        ''' </summary>
        Public Overloads Function FindAll(Match As Predicate(Of MarketingListMaster)) As List(Of MarketingListMaster)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MarketingListMaster))")
            ' As in Find, a null predicate throws before Expand is called.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Find and FindAll both go through the typed Expand below, so its CType applies here
            ' too. A base result of another collection type therefore surfaces from these helpers
            ' as InvalidCastException, not as a wrong result.
            Dim objList As MarketingListMasters = Me.Expand
            ' ToList builds a new list, which is empty when nothing matches. Adding to or removing
            ' from that list does not change this collection.
            Return objList.Select(Of MarketingListMaster)(Function(obj) _
                                                              CType(obj, MarketingListMaster)) _
                                                              .Where(Function(obj) _
                                                                         Match(obj)).ToList
        End Function

#End Region

#Region "POCO Collection Methods"

        ''' <summary>
        ''' Each of the three Expand overloads writes a log line, forwards its arguments to the
        ''' matching base overload as given, and casts the result. Find, FindAll and outside callers
        ''' therefore receive a MarketingListMasters in place of the base collection type.
        ''' </summary>
        Public Overloads Function Expand() As MarketingListMasters
            ' The log line goes out before the base call, so it is written even when the base
            ' Expand or the cast then throws.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base result is cast to this type. If the base returns some other collection
            ' type, CType throws InvalidCastException.
            Return CType(MyBase.Expand, MarketingListMasters)
        End Function

        ''' <summary>
        ''' newFilter is not checked for Nothing here. Whatever the base Expand does with a missing
        ''' filter is what callers of this overload get.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter) As MarketingListMasters
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The same cast as the parameterless Expand, here with newFilter passed through
            ' unchanged.
            Return CType(MyBase.Expand(newFilter), MarketingListMasters)
        End Function

        ''' <summary>
        ''' append is never read in this class. Its meaning, and its effect on the collection that
        ''' comes back, belong wholly to the base Expand.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As MarketingListMasters
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The same cast as the other Expand overloads; newFilter and append are passed
            ' straight to the base.
            Return CType(MyBase.Expand(newFilter, append), MarketingListMasters)
        End Function

        ''' <summary>
        ''' This method is Overridable. An override that skips Filter.Reset would let old filter
        ''' conditions mix with the three key values.
        ''' </summary>
        Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, ListCode As String)
            ' The log message is a fixed string without the three argument values. The log
            ' therefore records that a keyed load ran, but not which organization, unit or list
            ' code it used.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ListCode As String)")
            ' Reset runs first so that conditions left from an earlier call or set by a caller do
            ' not combine with the three added below. Without it, a second Fill could narrow on
            ' stale values.
            Me.Filter.Reset()
            ' These three names are the properties with KeyPosition 1, 2 and 3 in
            ' InitializeSchema, in the same order. Renaming a key property there means changing
            ' the matching string here. Nothing or empty arguments are added to the filter
            ' unchanged, with no check.
            Me.Filter.Add("OrganizationId", OrganizationId)
            ' The three Add calls run in key order 1, 2, 3. Each uses the property Name from
            ' InitializeSchema, not its ColumnName, so the filter names OrganizationUnitId here
            ' and not ORG_UNIT_ID.
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' ListCode is declared IsAutoNumbered in the schema, yet here it is an ordinary filter
            ' value. The caller passes the stored code exactly as for the other two key parts.
            Me.Filter.Add("ListCode", ListCode)
            ' The parameterless Fill runs only after the filter holds exactly these three
            ' conditions. Moving this call above any of the Add calls would run it right after
            ' Reset, with fewer than three conditions in place.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' The item is handed to the base Add as given; this method does no null or duplicate
        ''' check.
        ''' </summary>
        Public Overridable Overloads Function Add(Item As MarketingListMaster) As Integer
            ' The log line is written before the item is handed on, so it appears even when the
            ' base Add then throws.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MarketingInfo.MarketingListMaster)")
            ' The value that MyBase.Add returns is discarded. The index reported to the caller is
            ' worked out from Count on the next line instead.
            MyBase.Add(Item)
            ' Count - 1 is the new item's index only when the base Add appends at the end. With
            ' three items already present, this returns 3.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' This overload takes no item. The base Add() supplies the new one, and this method only
        ''' narrows its type so that the caller can set its properties directly.
        ''' </summary>
        Public Overridable Overloads Function Add() As MarketingListMaster
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' CType throws InvalidCastException if the base Add creates an item that is not a
            ' MarketingListMaster.
            Return CType(MyBase.Add(), MarketingListMaster)
        End Function

        ''' <summary>
        ''' The item is handed to the base Remove as given, with no check here on whether it belongs
        ''' to this collection.
        ''' </summary>
        Public Overridable Overloads Sub Remove(Item As MarketingListMaster)
            ' Remove returns nothing, so a caller gets no sign from this method of whether the
            ' item was present. Any such signal, or any exception, comes from the base Remove.
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MarketingInfo.MarketingListMaster)")
            MyBase.Remove(Item)
        End Sub

#End Region

        ''' <summary>
        ''' InitializeSchema builds one Schema for MKT_LIST_MASTER and adds it to Me.Schemas. Each
        ''' column becomes a typed property-info object. String columns carry length limits, Long
        ''' and Decimal columns carry ranges, Boolean flags carry defaults, and code columns carry
        ''' lookup parameters. Both Optional arguments default to an empty string, which selects the
        ''' fallbacks below.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            ' A new Schema is created on every call, and nothing in this method clears Me.Schemas
            ' before adding it at the end.
            Dim objSchema As New Schema
            ' A non-empty strFullName replaces the default name. For example, passing "Lists"
            ' names the schema Lists, while passing "" or nothing uses the full name of
            ' MarketingListMasters, which includes its MarketingInfo namespace.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' This falls back to _List.FullName when no name is passed or the name is empty.
                ' It therefore requires InitializeClass to have assigned _List already.
                objSchema.Name = _List.FullName
            End If
            ' The caption is tested separately from the name, so a caller can override one and
            ' keep the default for the other.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                ' This fallback caption applies when strItemCaption is Nothing or empty.
                ' String.IsNullOrEmpty treats both cases alike.
                objSchema.ItemCaption = "Marketing List Master"
            End If
            ' TableName pairs with each property's ColumnName below. ColumnName is the column in
            ' this table, while Name is the property name that code such as Fill uses in its
            ' filter strings.
            objSchema.TableName = "MKT_LIST_MASTER"
            ' UsePrimarySearchGroup is switched on for this schema only here, and nothing in this
            ' class reads it back.
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' OrganizationId, OrganizationUnitId and ListCode carry KeyPosition 1, 2 and 3 and are
            ' the only columns with a key position. Fill(OrganizationId, OrganizationUnitId,
            ' ListCode) filters on exactly these three.
            Dim objOrganizationId As New StringValuePropertyInfo With _
                            {.Name = "OrganizationId",
                            .ColumnName = "ORG_ID",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Organization Id",
                            .IsValueType = True,
                            .KeyPosition = 1,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "ORG",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 8,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            ' Each property object is fully configured before its objSchema.Add call and is not
            ' touched again afterwards. The code lookups, whose Parameters and one DefaultValue
            ' are filled after the initializer, still finish that work before their Add.
            objSchema.Add(objOrganizationId)
            ' OrganizationUnitId shares the ORG TypeRef and the 8-character limit with
            ' OrganizationId.
            Dim objOrganizationUnitId As New StringValuePropertyInfo With _
                            {.Name = "OrganizationUnitId",
                            .ColumnName = "ORG_UNIT_ID",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Organization Unit Id",
                            .IsValueType = True,
                            .KeyPosition = 2,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "ORG",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 8,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            ' Fill filters on the Name OrganizationUnitId, not on ORG_UNIT_ID. Renaming this Name
            ' therefore breaks Fill's filter, while renaming the ColumnName leaves Fill unchanged.
            objSchema.Add(objOrganizationUnitId)
            ' ListCode is the only column marked IsAutoNumbered, and it sets
            ' IsNumberGeneratedUpfront to False. Like the other code-typed strings, it is capped
            ' at 24 characters.
            Dim objListCode As New StringValuePropertyInfo With _
                            {.Name = "ListCode",
                            .ColumnName = "LIST_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Code",
                            .IsAutoNumbered = True,
                            .IsValueType = True,
                            .KeyPosition = 3,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 24,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            ' All value-typed columns here set IsNumberGeneratedUpfront to False, and the code
            ' lookup columns leave it unset. ListCode is therefore the one key column marked for
            ' automatic numbering, without upfront generation.
            objSchema.Add(objListCode)
            ' ListCategory shares ListCode's CODE_CODE TypeRef and 24-character limit, but it has
            ' no KeyPosition and no lookup parameters, unlike the CodePropertyInfo columns near
            ' the end that also use CODE_CODE.
            Dim objListCategory As New StringValuePropertyInfo With _
                            {.Name = "ListCategory",
                            .ColumnName = "LIST_CATEGORY",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Category",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 24,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            ' ListCategory goes in right after the three key columns, so those keys hold the first
            ' three places in property order.
            objSchema.Add(objListCategory)
            ' Description allows 255 characters under the LONG_DESCRIPTION TypeRef, so a
            ' 256-character value is one above MaxLength.
            Dim objDescription As New StringValuePropertyInfo With _
                            {.Name = "Description",
                            .ColumnName = "DESCRIPTION",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Description",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "LONG_DESCRIPTION",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 255,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objDescription)
            ' ListOwner, ListDeletedOperator, AddedBy and ChangedBy all use the USER_ID TypeRef
            ' with a 20-character limit.
            Dim objListOwner As New StringValuePropertyInfo With _
                            {.Name = "ListOwner",
                            .ColumnName = "LIST_OWNER",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Owner",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "USER_ID",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 20,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            ' MinLength is 0 on every string column here, so an empty string is within range for
            ' each of them. Only MaxLength bounds these values, which is 20 characters for
            ' ListOwner.
            objSchema.Add(objListOwner)
            ' The range ±9999999999999.99 allows 13 digits before the point and 2 after, 15 digits
            ' in all. For example, 1234567890123.45 is accepted and 10000000000000.00 is above the
            ' maximum.
            Dim objListCost As New DecimalValuePropertyInfo With _
                            {.Name = "ListCost",
                            .ColumnName = "LIST_COST",
                            .Type = GetType(Decimal),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Cost",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "AMOUNT",
                            .AccessModifier = AccessModifiers.Public,
                            .MinValue = -9999999999999.99@,
                            .MaxValue = 9999999999999.99@}
            ' ListCost is the only Decimal column with fractional bounds. The five channel use
            ' numbers are Decimal too, but their bounds are whole numbers.
            objSchema.Add(objListCost)
            ' The date columns set no MinValue, MaxValue or length limit, and all of them use the
            ' lower-case datetime TypeRef.
            Dim objListCreationDate As New DateValuePropertyInfo With _
                            {.Name = "ListCreationDate",
                            .ColumnName = "LIST_CREATION_DATE",
                            .Type = GetType(Date),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Creation Date",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "datetime",
                            .AccessModifier = AccessModifiers.Public}
            objSchema.Add(objListCreationDate)
            ' Nothing in this schema ties ListExpirationDate to ListCreationDate, so no ordering
            ' between the two dates is expressed here.
            Dim objListExpirationDate As New DateValuePropertyInfo With _
                            {.Name = "ListExpirationDate",
                            .ColumnName = "LIST_EXPIRATION_DATE",
                            .Type = GetType(Date),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Expiration Date",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "datetime",
                            .AccessModifier = AccessModifiers.Public}
            objSchema.Add(objListExpirationDate)
            ' ExcludeRemovalFlag defaults to True. Among the Boolean columns only this one and the
            ' Phone, Fax, Email and Combined use flags default to True. MailUseFlag and the
            ' remaining flags default to False.
            Dim objExcludeRemovalFlag As New BooleanValuePropertyInfo With _
                            {.Name = "ExcludeRemovalFlag",
                            .ColumnName = "EXCLUDE_REMOVAL_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Exclude Removal Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = True}
            ' ExcludeRemovalFlag, like every Boolean column in this schema, uses the YES_NO
            ' TypeRef and sets a DefaultValue.
            objSchema.Add(objExcludeRemovalFlag)
            ' The count columns share the range 0 to 9999999999, which is ten digits. That is
            ' above Integer's maximum of 2147483647, which is why these columns are Long. They
            ' default to 0, so a new list starts every counter at zero rather than empty.
            Dim objRecordsUploaded As New LongValuePropertyInfo With _
                            {.Name = "RecordsUploaded",
                            .ColumnName = "RECORDS_UPLOADED",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Records Uploaded",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "COUNT_LARGE",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 9999999999}
            ' With these bounds, 9999999999 is the largest accepted count, and 10000000000, with
            ' eleven digits, lies above MaxValue. A value of -1 lies below MinValue.
            objSchema.Add(objRecordsUploaded)
            ' RecordsRejected has the same range as RecordsUploaded, and nothing in this schema
            ' requires it to stay at or below the upload count.
            Dim objRecordsRejected As New LongValuePropertyInfo With _
                            {.Name = "RecordsRejected",
                            .ColumnName = "RECORDS_REJECTED",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Records Rejected",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "COUNT_LARGE",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 9999999999}
            objSchema.Add(objRecordsRejected)
            ' CustomersReferenced, ProspectsReferenced and NewProspectsAdded are separate counters
            ' with identical ranges. No rule in this schema relates one to another.
            Dim objCustomersReferenced As New LongValuePropertyInfo With _
                            {.Name = "CustomersReferenced",
                            .ColumnName = "CUSTOMERS_REFERENCED",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Customers Referenced",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "COUNT_LARGE",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 9999999999}
            objSchema.Add(objCustomersReferenced)
            Dim objProspectsReferenced As New LongValuePropertyInfo With _
                            {.Name = "ProspectsReferenced",
                            .ColumnName = "PROSPECTS_REFERENCED",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Prospects Referenced",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "COUNT_LARGE",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 9999999999}
            objSchema.Add(objProspectsReferenced)
            Dim objNewProspectsAdded As New LongValuePropertyInfo With _
                            {.Name = "NewProspectsAdded",
                            .ColumnName = "NEW_PROSPECTS_ADDED",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "New Prospects Added",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "COUNT_LARGE",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 9999999999}
            objSchema.Add(objNewProspectsAdded)
            ' RemovalsRejected is the sixth of seven COUNT_LARGE columns. HouseholdsReferenced,
            ' declared much later, is the seventh.
            Dim objRemovalsRejected As New LongValuePropertyInfo With _
                            {.Name = "RemovalsRejected",
                            .ColumnName = "REMOVALS_REJECTED",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Removals Rejected",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "COUNT_LARGE",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 9999999999}
            objSchema.Add(objRemovalsRejected)
            ' MailUseFlag is the only channel use flag that defaults to False. PhoneUseFlag,
            ' FaxUseFlag, EmailUseFlag and CombinedUseFlag all default to True.
            Dim objMailUseFlag As New BooleanValuePropertyInfo With _
                            {.Name = "MailUseFlag",
                            .ColumnName = "MAIL_USE_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Mail Use Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = False}
            ' MailUseFlag defaults to False, while MailUseNumber has no default, so a new row has
            ' the mail flag cleared and the number left unset.
            objSchema.Add(objMailUseFlag)
            ' MailUseNumber is a Decimal, but its bounds are whole numbers of up to 18 digits,
            ' ±999999999999999999. The Phone, Fax, Email and Combined use numbers below carry the
            ' same range and have no default value.
            Dim objMailUseNumber As New DecimalValuePropertyInfo With _
                            {.Name = "MailUseNumber",
                            .ColumnName = "MAIL_USE_NUMBER",
                            .Type = GetType(Decimal),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Mail Use Number",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "numeric",
                            .AccessModifier = AccessModifiers.Public,
                            .MinValue = -999999999999999999@,
                            .MaxValue = 999999999999999999@}
            ' The channel columns come in pairs, a Boolean flag followed by a Decimal number,
            ' added in the order Mail, Phone, Fax, Email, Combined.
            objSchema.Add(objMailUseNumber)
            Dim objPhoneUseFlag As New BooleanValuePropertyInfo With _
                            {.Name = "PhoneUseFlag",
                            .ColumnName = "PHONE_USE_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Phone Use Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = True}
            objSchema.Add(objPhoneUseFlag)
            ' PhoneUseNumber uses the lower-case numeric TypeRef that all five use numbers share,
            ' whereas the fractional ListCost uses AMOUNT.
            Dim objPhoneUseNumber As New DecimalValuePropertyInfo With _
                            {.Name = "PhoneUseNumber",
                            .ColumnName = "PHONE_USE_NUMBER",
                            .Type = GetType(Decimal),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Phone Use Number",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "numeric",
                            .AccessModifier = AccessModifiers.Public,
                            .MinValue = -999999999999999999@,
                            .MaxValue = 999999999999999999@}
            objSchema.Add(objPhoneUseNumber)
            Dim objFaxUseFlag As New BooleanValuePropertyInfo With _
                            {.Name = "FaxUseFlag",
                            .ColumnName = "FAX_USE_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Fax Use Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = True}
            objSchema.Add(objFaxUseFlag)
            ' FaxUseNumber has no DefaultValue, like each use number, even though its paired
            ' FaxUseFlag defaults to True.
            Dim objFaxUseNumber As New DecimalValuePropertyInfo With _
                            {.Name = "FaxUseNumber",
                            .ColumnName = "FAX_USE_NUMBER",
                            .Type = GetType(Decimal),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Fax Use Number",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "numeric",
                            .AccessModifier = AccessModifiers.Public,
                            .MinValue = -999999999999999999@,
                            .MaxValue = 999999999999999999@}
            objSchema.Add(objFaxUseNumber)
            Dim objEmailUseFlag As New BooleanValuePropertyInfo With _
                            {.Name = "EmailUseFlag",
                            .ColumnName = "EMAIL_USE_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Email Use Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = True}
            objSchema.Add(objEmailUseFlag)
            Dim objEmailUseNumber As New DecimalValuePropertyInfo With _
                            {.Name = "EmailUseNumber",
                            .ColumnName = "EMAIL_USE_NUMBER",
                            .Type = GetType(Decimal),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Email Use Number",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "numeric",
                            .AccessModifier = AccessModifiers.Public,
                            .MinValue = -999999999999999999@,
                            .MaxValue = 999999999999999999@}
            objSchema.Add(objEmailUseNumber)
            Dim objCombinedUseFlag As New BooleanValuePropertyInfo With _
                            {.Name = "CombinedUseFlag",
                            .ColumnName = "COMBINED_USE_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Combined Use Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = True}
            objSchema.Add(objCombinedUseFlag)
            Dim objCombinedUseNumber As New DecimalValuePropertyInfo With _
                            {.Name = "CombinedUseNumber",
                            .ColumnName = "COMBINED_USE_NUMBER",
                            .Type = GetType(Decimal),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Combined Use Number",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "numeric",
                            .AccessModifier = AccessModifiers.Public,
                            .MinValue = -999999999999999999@,
                            .MaxValue = 999999999999999999@}
            ' Since all five use numbers share one range, a nineteen-digit value such as
            ' 1000000000000000000 is above MaxValue for each of them.
            objSchema.Add(objCombinedUseNumber)
            ' Comments allow up to 2000 characters. LyrisTemplate, LyrisSegmentName, BoQueryName
            ' and BoParentFolder allow 8000.
            Dim objComments As New StringValuePropertyInfo With _
                            {.Name = "Comments",
                            .ColumnName = "COMMENTS",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Comments",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "COMMENTS_LONG",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 2000,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            ' The 2000-character limit on Comments lies between the 255 of Description and the
            ' 8000 of the varchar columns.
            objSchema.Add(objComments)
            Dim objUsageExhaustedFlag As New BooleanValuePropertyInfo With _
                            {.Name = "UsageExhaustedFlag",
                            .ColumnName = "USAGE_EXHAUSTED_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Usage Exhausted Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = False}
            ' UsageExhaustedFlag defaults to False, so a new row starts with this flag cleared.
            objSchema.Add(objUsageExhaustedFlag)
            Dim objListDeletedFlag As New BooleanValuePropertyInfo With _
                            {.Name = "ListDeletedFlag",
                            .ColumnName = "LIST_DELETED_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Deleted Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = False}
            ' ListDeletedFlag defaults to False, so a new row starts with the flag cleared while
            ' the date and operator columns that follow stay unset.
            objSchema.Add(objListDeletedFlag)
            ' ListDeletedDate has no default, unlike AddedOn. It stays empty until set, even
            ' though ListDeletedFlag defaults to False.
            Dim objListDeletedDate As New DateValuePropertyInfo With _
                            {.Name = "ListDeletedDate",
                            .ColumnName = "LIST_DELETED_DATE",
                            .Type = GetType(Date),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Deleted Date",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "datetime",
                            .AccessModifier = AccessModifiers.Public}
            objSchema.Add(objListDeletedDate)
            ' ListDeletedOperator takes a USER_ID, like AddedBy and ChangedBy. With
            ' ListDeletedFlag and ListDeletedDate it forms three deletion columns, and nothing in
            ' this schema requires them to be set together.
            Dim objListDeletedOperator As New StringValuePropertyInfo With _
                            {.Name = "ListDeletedOperator",
                            .ColumnName = "LIST_DELETED_OPERATOR",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Deleted Operator",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "USER_ID",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 20,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objListDeletedOperator)
            ' ListFilePath allows 200 characters under the FILE_PATH TypeRef, so a 201-character
            ' path is above MaxLength.
            Dim objListFilePath As New StringValuePropertyInfo With _
                            {.Name = "ListFilePath",
                            .ColumnName = "LIST_FILE_PATH",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List File Path",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "FILE_PATH",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 200,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objListFilePath)
            ' ListQueryName, QueryCustomerField and DaQueryCategory share the TABLE_VIEW_NAME
            ' TypeRef and a 30-character limit.
            Dim objListQueryName As New StringValuePropertyInfo With _
                            {.Name = "ListQueryName",
                            .ColumnName = "LIST_QUERY_NAME",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "List Query Name",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "TABLE_VIEW_NAME",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 30,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objListQueryName)
            Dim objQueryCustomerField As New StringValuePropertyInfo With _
                            {.Name = "QueryCustomerField",
                            .ColumnName = "QUERY_CUSTOMER_FIELD",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Query Customer Field",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "TABLE_VIEW_NAME",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 30,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            ' QueryCustomerField allows 30 characters, so a 31-character value is above MaxLength
            ' for it and for the other TABLE_VIEW_NAME columns.
            objSchema.Add(objQueryCustomerField)
            ' The bound ±999999999999999999 has 18 digits and fits within Long's maximum of
            ' 9223372036854775807, which has 19. There is no default, unlike the count columns.
            ' ExcludedProductId uses the same range.
            Dim objSubmittedJobId As New LongValuePropertyInfo With _
                            {.Name = "SubmittedJobId",
                            .ColumnName = "SUBMITTED_JOB_ID",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Submitted Job Id",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "NUMERIC_ID",
                            .AccessModifier = AccessModifiers.Public,
                            .MinValue = -999999999999999999,
                            .MaxValue = 999999999999999999}
            ' SubmittedJobId and ExcludedProductId are the only Long columns with no DefaultValue
            ' and a negative MinValue. The counters and ConcurrencyId start at 0.
            objSchema.Add(objSubmittedJobId)
            ' AddedBy maps to ADDOPER and ChangedBy to MODOPER. For these audit columns the
            ' property Name and the ColumnName differ in form, not just in letter case.
            Dim objAddedBy As New StringValuePropertyInfo With _
                            {.Name = "AddedBy",
                            .ColumnName = "ADDOPER",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Added By",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "USER_ID",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 20,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objAddedBy)
            Dim objAddedOn As New DateValuePropertyInfo With _
                            {.Name = "AddedOn",
                            .ColumnName = "ADDDATE",
                            .Type = GetType(Date),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Added On",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "datetime",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = App.ServerDateTime.Date}
            ' This default is App.ServerDateTime.Date, read once when this schema is built and not
            ' when a record is added. The .Date call drops the time. A schema built at 14:35 on
            ' some day therefore offers that day at 00:00:00 as the AddedOn default.
            objSchema.Add(objAddedOn)
            ' ChangedBy has no default, and neither does ChangedOn, so a new row leaves both unset
            ' until something assigns them.
            Dim objChangedBy As New StringValuePropertyInfo With _
                            {.Name = "ChangedBy",
                            .ColumnName = "MODOPER",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Changed By",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "USER_ID",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 20,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objChangedBy)
            ' ChangedOn has no default. Only AddedOn among the date columns takes one.
            Dim objChangedOn As New DateValuePropertyInfo With _
                            {.Name = "ChangedOn",
                            .ColumnName = "MODDATE",
                            .Type = GetType(Date),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Changed On",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "datetime",
                            .AccessModifier = AccessModifiers.Public}
            objSchema.Add(objChangedOn)
            ' ConcurrencyId allows 0 to 999999999999, which is twelve digits, and defaults to 0.
            Dim objConcurrencyId As New LongValuePropertyInfo With _
                            {.Name = "ConcurrencyId",
                            .ColumnName = "CONCURRENCY_ID",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Concurrency Id",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "CONCURRENCY_ID",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 999999999999}
            ' The bound on ConcurrencyId has twelve digits, two more than the counters' ten, and
            ' it still fits easily within Long.
            objSchema.Add(objConcurrencyId)
            ' SendToLyrisFlag is a Boolean defaulting to False, while LyrisSegmentFlag below is a
            ' String defaulting to "N". Code that tests these two flags must read them in
            ' different ways.
            Dim objSendToLyrisFlag As New BooleanValuePropertyInfo With _
                            {.Name = "SendToLyrisFlag",
                            .ColumnName = "SEND_TO_LYRIS_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Send To Lyris Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = False}
            objSchema.Add(objSendToLyrisFlag)
            ' LyrisTemplate, LyrisSegmentName, BoQueryName and BoParentFolder all use the
            ' lower-case varchar TypeRef, while LyrisSegmentFlag uses char.
            Dim objLyrisTemplate As New StringValuePropertyInfo With _
                            {.Name = "LyrisTemplate",
                            .ColumnName = "LYRIS_TEMPLATE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Lyris Template",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "varchar",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 8000,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objLyrisTemplate)
            ' This flag is a String column, not a Boolean like the other flags, and it defaults to
            ' the one-letter value "N". Its TypeRef is "char", yet it allows up to 8000
            ' characters, so length alone does not limit it to a single letter.
            Dim objLyrisSegmentFlag As New StringValuePropertyInfo With _
                            {.Name = "LyrisSegmentFlag",
                            .ColumnName = "LYRIS_SEGMENT_FLAG",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Lyris Segment Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "char",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = "N",
                            .MinLength = 0,
                            .MaxLength = 8000,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objLyrisSegmentFlag)
            Dim objLyrisSegmentName As New StringValuePropertyInfo With _
                            {.Name = "LyrisSegmentName",
                            .ColumnName = "LYRIS_SEGMENT_NAME",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Lyris Segment Name",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "varchar",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 8000,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objLyrisSegmentName)
            ' MemberOnlyFlag and PromotionalCommunicationListFlag both default to False. With
            ' MailUseFlag, UsageExhaustedFlag, ListDeletedFlag and SendToLyrisFlag, that makes six
            ' Booleans defaulting to False, against five defaulting to True.
            Dim objMemberOnlyFlag As New BooleanValuePropertyInfo With _
                            {.Name = "MemberOnlyFlag",
                            .ColumnName = "MEMBER_ONLY_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Member Only Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = False}
            objSchema.Add(objMemberOnlyFlag)
            Dim objPromotionalCommunicationListFlag As New BooleanValuePropertyInfo With _
                            {.Name = "PromotionalCommunicationListFlag",
                            .ColumnName = "PROMOTIONAL_COMMUNICATION_LIST_FLAG",
                            .Type = GetType(Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Promotional Communication List Flag",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = False}
            objSchema.Add(objPromotionalCommunicationListFlag)
            Dim objDaQueryCategory As New StringValuePropertyInfo With _
                            {.Name = "DaQueryCategory",
                            .ColumnName = "DA_QUERY_CATEGORY",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Da Query Category",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "TABLE_VIEW_NAME",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 30,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objDaQueryCategory)
            Dim objBoQueryName As New StringValuePropertyInfo With _
                            {.Name = "BoQueryName",
                            .ColumnName = "BO_QUERY_NAME",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Bo Query Name",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "varchar",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 8000,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objBoQueryName)
            Dim objBoParentFolder As New StringValuePropertyInfo With _
                            {.Name = "BoParentFolder",
                            .ColumnName = "BO_PARENT_FOLDER",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Bo Parent Folder",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "varchar",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 8000,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objBoParentFolder)
            ' HouseholdsReferenced follows the other count columns: range 0 to 9999999999 with a
            ' default of 0.
            Dim objHouseholdsReferenced As New LongValuePropertyInfo With _
                            {.Name = "HouseholdsReferenced",
                            .ColumnName = "HOUSEHOLDS_REFERENCED",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Households Referenced",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "COUNT_LARGE",
                            .AccessModifier = AccessModifiers.Public,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 9999999999}
            objSchema.Add(objHouseholdsReferenced)
            ' ExcludedCampaignFundAppeal is a plain CODE_CODE string capped at 24 characters. It
            ' has no lookup parameters, unlike CampaignCode further down.
            Dim objExcludedCampaignFundAppeal As New StringValuePropertyInfo With _
                            {.Name = "ExcludedCampaignFundAppeal",
                            .ColumnName = "EXCLUDED_CAMPAIGN_FUND_APPEAL",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Excluded Campaign Fund Appeal",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public,
                            .MinLength = 0,
                            .MaxLength = 24,
                            .Capitalization = CapitalizationRuleEnum.NoChange}
            objSchema.Add(objExcludedCampaignFundAppeal)
            Dim objExcludedProductId As New LongValuePropertyInfo With _
                            {.Name = "ExcludedProductId",
                            .ColumnName = "EXCLUDED_PRODUCT_ID",
                            .Type = GetType(Long),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Excluded Product Id",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "NUMERIC_ID",
                            .AccessModifier = AccessModifiers.Public,
                            .MinValue = -999999999999999999,
                            .MaxValue = 999999999999999999}
            ' ExcludedProductId is the last value-typed column. Every property added after this
            ' point is a CodePropertyInfo lookup.
            objSchema.Add(objExcludedProductId)
            ' Code lookup columns set no MinLength or MaxLength. The Subsystem and Type parameters
            ' choose the code list, and the third argument is False for these literal values. The
            ' CODE_CODE string columns declared earlier cap at 24 characters instead.
            Dim objCreationMethodCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "CreationMethodCode",
                            .ColumnName = "CREATION_METHOD_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Creation Method Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            ' Parameters is filled in a With block after the initializer, because a VB object
            ' initializer can only assign members and cannot call Add on a collection property.
            With objCreationMethodCode.Parameters
                ' Each lookup lists Subsystem first and Type second. Only OptInInterestAreaSubcode
                ' puts a Code parameter ahead of them.
                .Add(New CodeParameter("Subsystem", "MKT", False))
                ' Each Type string is written out by hand, but it follows the column name without
                ' its suffix. CREATION_METHOD_CODE gives CREATION_METHOD here, and
                ' OPT_IN_INTEREST_AREA_SUBCODE gives OPT_IN_INTEREST_AREA at the end.
                .Add(New CodeParameter("Type", "CREATION_METHOD", False))
            End With
            ' The property is added only after both parameters are in place, so the schema
            ' receives this lookup with its parameter list complete.
            objSchema.Add(objCreationMethodCode)
            Dim objListSourceCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "ListSourceCode",
                            .ColumnName = "LIST_SOURCE_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "List Source Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objListSourceCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                ' LIST_SOURCE is read under the same MKT subsystem as CREATION_METHOD, so only the
                ' Type string tells these two code lists apart.
                .Add(New CodeParameter("Type", "LIST_SOURCE", False))
            End With
            objSchema.Add(objListSourceCode)
            Dim objDepartmentCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "DepartmentCode",
                            .ColumnName = "DEPARTMENT_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Department Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objDepartmentCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "DEPARTMENT", False))
            End With
            objSchema.Add(objDepartmentCode)
            ' CampaignCode is a lookup column, while ExcludedCampaignFundAppeal above is a plain
            ' string, and the schema does not link the two.
            Dim objCampaignCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "CampaignCode",
                            .ColumnName = "CAMPAIGN_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Campaign Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objCampaignCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "CAMPAIGN", False))
            End With
            objSchema.Add(objCampaignCode)
            Dim objUsageLimitCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "UsageLimitCode",
                            .ColumnName = "USAGE_LIMIT_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Usage Limit Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objUsageLimitCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                ' USAGE_LIMIT selects the code list for UsageLimitCode. UsageExhaustedFlag,
                ' declared earlier, is a separate Boolean with no tie to this lookup in the
                ' schema.
                .Add(New CodeParameter("Type", "USAGE_LIMIT", False))
            End With
            objSchema.Add(objUsageLimitCode)
            Dim objRegenerationFrequencyCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "RegenerationFrequencyCode",
                            .ColumnName = "REGENERATION_FREQUENCY_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Regeneration Frequency Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objRegenerationFrequencyCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "REGENERATION_FREQUENCY", False))
            End With
            ' DefaultValue is assigned after the object initializer, not inside it.
            ' RegenerationFrequencyCode is the only code lookup column here with a default,
            ' "NONE".
            objRegenerationFrequencyCode.DefaultValue = "NONE"
            objSchema.Add(objRegenerationFrequencyCode)
            Dim objCommunicationPurposeCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "CommunicationPurposeCode",
                            .ColumnName = "COMMUNICATION_PURPOSE_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Communication Purpose Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objCommunicationPurposeCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "COMMUNICATION_PURPOSE", False))
            End With
            objSchema.Add(objCommunicationPurposeCode)
            Dim objListSubjectCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "ListSubjectCode",
                            .ColumnName = "LIST_SUBJECT_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "List Subject Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objListSubjectCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "LIST_SUBJECT", False))
            End With
            objSchema.Add(objListSubjectCode)
            Dim objOptInInterestAreaCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "OptInInterestAreaCode",
                            .ColumnName = "OPT_IN_INTEREST_AREA_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Opt In Interest Area Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objOptInInterestAreaCode.Parameters
                ' This lookup uses the CUS subsystem, while every other code column in this schema
                ' uses MKT. The OptInInterestAreaSubcode lookup further down repeats CUS so that
                ' it pairs with this one.
                .Add(New CodeParameter("Subsystem", "CUS", False))
                .Add(New CodeParameter("Type", "OPT_IN_INTEREST_AREA", False))
            End With
            objSchema.Add(objOptInInterestAreaCode)
            ' OptInProcessingCode is back on the MKT subsystem, even though its Type shares the
            ' OPT_IN prefix with the CUS-based interest area lookup just above.
            Dim objOptInProcessingCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "OptInProcessingCode",
                            .ColumnName = "OPT_IN_PROCESSING_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Opt In Processing Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objOptInProcessingCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "OPT_IN_PROCESSING", False))
            End With
            objSchema.Add(objOptInProcessingCode)
            Dim objHouseholdInclusionRuleCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "HouseholdInclusionRuleCode",
                            .ColumnName = "HOUSEHOLD_INCLUSION_RULE_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Household Inclusion Rule Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objHouseholdInclusionRuleCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "HOUSEHOLD_INCLUSION_RULE", False))
            End With
            objSchema.Add(objHouseholdInclusionRuleCode)
            ' The three Exclusion lookups each read their own MKT code type. Changing one Type
            ' string moves only that column to another code list.
            Dim objExclusionOrderTypeCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "ExclusionOrderTypeCode",
                            .ColumnName = "EXCLUSION_ORDER_TYPE_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Exclusion Order Type Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objExclusionOrderTypeCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "EXCLUSION_ORDER_TYPE", False))
            End With
            objSchema.Add(objExclusionOrderTypeCode)
            Dim objExclusionOrderObjectCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "ExclusionOrderObjectCode",
                            .ColumnName = "EXCLUSION_ORDER_OBJECT_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Exclusion Order Object Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objExclusionOrderObjectCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "EXCLUSION_ORDER_OBJECT", False))
            End With
            objSchema.Add(objExclusionOrderObjectCode)
            Dim objExclusionTimeframeCode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppCodeLookup",
                            .Name = "ExclusionTimeframeCode",
                            .ColumnName = "EXCLUSION_TIMEFRAME_CODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Exclusion Timeframe Code",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            With objExclusionTimeframeCode.Parameters
                .Add(New CodeParameter("Subsystem", "MKT", False))
                .Add(New CodeParameter("Type", "EXCLUSION_TIMEFRAME", False))
            End With
            objSchema.Add(objExclusionTimeframeCode)
            ' This is the only column that uses AppSubcodeLookup; every other code column uses
            ' AppCodeLookup.
            Dim objOptInInterestAreaSubcode As New CodePropertyInfo With _
                            {.LookupType = LookupConfigType.Code,
                            .LookupName = "AppSubcodeLookup",
                            .Name = "OptInInterestAreaSubcode",
                            .ColumnName = "OPT_IN_INTEREST_AREA_SUBCODE",
                            .Type = GetType(String),
                            .PropertyType = PropertyTypeEnum.Code,
                            .Caption = "Opt In Interest Area Subcode",
                            .IsValueType = True,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Public}
            ' This lookup gets three parameters, while every other lookup gets two.
            With objOptInInterestAreaSubcode.Parameters
                ' Unlike the literal parameters, this value is the name of the
                ' OptInInterestAreaCode property defined above, and it is the only parameter here
                ' whose last argument is True. Renaming that property means changing this string
                ' too.
                .Add(New CodeParameter("Code", "OptInInterestAreaCode", True))
                ' These two must stay equal to the Subsystem and Type of the OptInInterestAreaCode
                ' lookup (CUS and OPT_IN_INTEREST_AREA). Otherwise the subcode list and its parent
                ' code list would point at different code types.
                .Add(New CodeParameter("Subsystem", "CUS", False))
                .Add(New CodeParameter("Type", "OPT_IN_INTEREST_AREA", False))
            End With
            ' OptInInterestAreaSubcode is added last, after OptInInterestAreaCode is already in
            ' objSchema, so the property that its Code parameter names is present in the schema by
            ' this point.
            objSchema.Add(objOptInInterestAreaSubcode)
            ' All properties are added to objSchema before it goes into Me.Schemas. The order of
            ' the Add calls above is the order in which the properties appear in the schema.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Shadows hides any base member with this name. Called on this collection type, this
        ''' member returns the descriptors of the type mapped from MarketingListMaster, not those of
        ''' the collection.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Being Shared, this member has no instance and cannot read _ItemType, so it repeats
            ' the mapping that InitializeClass uses. If the mapping returned Nothing, the
            ' GetMethod call below would throw NullReferenceException.
            Dim impl As Type = App.GetAPITypeForInterface(GetType(MarketingListMaster))
            ' FlattenHierarchy together with Static lets GetMethod find a public Shared
            ' PropertyDescriptors declared on a base of the implementation type as well. If more
            ' than one overload with this name is found, GetMethod throws AmbiguousMatchException.
            Dim info As Reflection.MethodInfo = impl.GetMethod("PropertyDescriptors",
                                            Reflection.BindingFlags.FlattenHierarchy Or
                                            Reflection.BindingFlags.Static Or
                                            Reflection.BindingFlags.Public)
            ' GetMethod returns Nothing when impl and its bases have no public Shared
            ' PropertyDescriptors, and that selects the TypeDescriptor branch. When a method is
            ' found, CType throws InvalidCastException if it returns something other than a
            ' PropertyDescriptorCollection.
            If info IsNot Nothing Then
                ' Invoke with no target and no arguments suits only a Shared method without
                ' parameters. A method with parameters makes Invoke throw
                ' TargetParameterCountException.
                Return CType(info.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            Else
                ' When no such method exists, the descriptors come from TypeDescriptor over the
                ' implementation type. That includes any type descriptor provider registered for
                ' it.
                Return TypeDescriptor.GetProperties(impl)
            End If
        End Function

    End Class

End Namespace

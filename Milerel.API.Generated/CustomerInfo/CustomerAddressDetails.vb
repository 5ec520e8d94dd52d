' Defines a strongly typed collection of customer address detail records mapped to the
' CUS_ADDRESS_DETAIL table. InitializeClass records the collection and item types, and
' InitializeSchema builds the single schema that maps each property to a column, a lookup or a
' related collection. Fill places the four key values into the shared Filter and then runs the
' base load. Find and FindAll call Expand first, then cast each element and test it with the
' caller's predicate. The typed Add, Remove, Expand and indexer members cast the base class
' results so callers receive CustomerAddressDetail objects instead of the base business object
' type.
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace CustomerInfo


    ''' <summary>
    ''' Collection of CustomerAddressDetail items. The Serializable attribute works together with
    ''' the serialization constructor below. Bindable and ListBindable are the System.ComponentModel
    ''' markers that data-binding designers read. The class adds no state of its own beyond the
    ''' shared logger; its behaviour comes from the overrides and the typed wrappers that delegate
    ''' to the base collection.
    ''' </summary>
    <Serializable(),
     System.ComponentModel.Description("CustomerAddressDetails"),
     System.ComponentModel.Bindable(True),
    System.ComponentModel.ListBindable(True)>
    Public Class CustomerAddressDetails
        Inherits Milerel.API.Core.BusinessObjectCollection

        '************************************************
        ' Logger
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Performs no setup of its own. Type registration and schema building live in the
        ''' InitializeClass and InitializeSchema overrides rather than in any constructor, so every
        ''' constructor overload stays a plain pass-through.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organisation and organisation-unit identifiers to the base constructor
        ''' unchanged. This class never reads them itself.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of a parent business object. If the base stores
        ''' this Name, InitializeClass keeps it, because it substitutes the default name only when
        ''' Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Serialization constructor that hands SerializationInfo and StreamingContext to the base.
        ''' Constructors are not inherited in Visual Basic, so each serializable subclass has to
        ''' declare this signature itself for the formatter to find it when it rebuilds an instance.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Registers the identity of this collection: its default name, its namespace enum, and the
        ''' declared and resolved types for the list and for its items. The base class reads these
        ''' fields; no other member of this file reads them, except that InitializeSchema reads
        ''' _List.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty Name is replaced, so a name already assigned, for example through the
            ' parent-object constructor, survives. A collection created with the name "Addresses"
            ' keeps that name; one created with an empty name becomes "CustomerAddressDetails".
            If (MyBase.Name.Length = 0) Then
                MyBase.Name = "CustomerAddressDetails"
            End If
            MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List must be set before InitializeSchema runs, because that method uses
            ' _List.FullName as the schema name when no strFullName is passed. If InitializeSchema
            ' ran first, the default schema name would be read from an unset field.
            _List = GetType(CustomerAddressDetails)
            ' The declared types (_List, _Item) are kept alongside the types returned by
            ' App.GetAPITypeForInterface (_ListType, _ItemType). The shared PropertyDescriptors
            ' function below uses the same lookup for the item type.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerAddressDetail)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Typed default indexer. An out-of-range index returns Nothing instead of throwing. With
        ''' Count = 3, indexes 0, 1 and 2 return items, while -1 and 3 return Nothing. Callers must
        ''' check for Nothing rather than catch an exception.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAddressDetail
            Get
                ' Uses And rather than AndAlso, so both comparisons always run. Neither has side
                ' effects, so the result is the same as a short-circuit test.
                If ((nIndex >= 0) And (nIndex < MyBase.Count)) Then
                    ' CType casts the base element to CustomerAddressDetail. It throws
                    ' InvalidCastException if an element of another type was placed in the
                    ' collection.
                    Return CType(MyBase.Item(nIndex), CustomerAddressDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first element that satisfies Match, or Nothing when none does. Matching runs
        ''' over the collection that Me.Expand returns, not over a list built by the caller. The
        ''' Select/Where/FirstOrDefault chain is lazy, so evaluation stops at the first match and
        ''' later elements are never cast or tested.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of CustomerAddressDetail)) As CustomerAddressDetail

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerAddressDetail))")

            ' The null check comes before Expand, so a missing predicate fails with
            ' ArgumentNullException without triggering any expansion work.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            ' Me.Expand binds to the Shadows overload declared in this class, which logs and casts
            ' the base result to CustomerAddressDetails.
            Dim oItem As CustomerAddressDetails = Me.Expand
            ' Each element is typed as the base BusinessObject in the Select lambda and then
            ' DirectCast to CustomerAddressDetail. An element of any other runtime type raises
            ' InvalidCastException during enumeration. Predicate exceptions propagate to the
            ' caller unchanged.
            Return oItem.Select(Of CustomerAddressDetail)(Function(Item As Milerel.API.Core.BusinessObject) _
                                                   DirectCast(Item, CustomerAddressDetail)).Where(Function(obj As CustomerAddressDetail) _
                                                                               Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Same pipeline as Find, but it collects every match. The result is always a new List and
        ''' never Nothing; when nothing matches, it is empty.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of CustomerAddressDetail)) As List(Of CustomerAddressDetail)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAddressDetail))")

            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            Dim oItem As CustomerAddressDetails = Me.Expand
            ' ToList materialises the matches into a new List holding references to the same item
            ' objects. Adding to or removing from that list leaves this collection untouched, but
            ' edits made to the items themselves are shared.
            Return oItem.Select(Of CustomerAddressDetail)(Function(Item As Milerel.API.Core.BusinessObject) _
                                                   DirectCast(Item, CustomerAddressDetail)).Where(Function(obj As CustomerAddressDetail) _
                                                                               Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Shadows hides the base Expand by name and only narrows the return type. A call made
        ''' through a base-typed reference reaches the base version and skips this logging and cast.
        ''' </summary>
        Public Shadows Function Expand() As CustomerAddressDetails
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' DirectCast requires the base to return an object whose runtime type is
            ' CustomerAddressDetails or derives from it; any other type throws
            ' InvalidCastException.
            Return DirectCast(MyBase.Expand(), CustomerAddressDetails)
        End Function

        ''' <summary>
        ''' Filtered variant. newFilter is passed straight to the base Expand, and the result is
        ''' cast as in the parameterless overload.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CustomerAddressDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), CustomerAddressDetails)
        End Function

        ''' <summary>
        ''' Passes both newFilter and the append flag to the base overload unchanged. This class
        ''' never interprets append itself.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CustomerAddressDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerAddressDetails)
        End Function

        '************************************************
        ' Fill() is used to retrieve objects from the database. You can build a filter
        ' based on the schema property definitions and pass in the values that you want
        ' to use to filter the result set. Fill will also reset the filter to remove stale
        ' entries from a previous fill() call.
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal CustomerAddressId As Long, ByVal AddressTypeCode As String)

            ' The four parameters match the four schema properties that InitializeSchema marks
            ' with KeyPosition 1 to 4: MasterCustomerId, SubCustomerId, CustomerAddressId and
            ' AddressTypeCode. This overload therefore filters on the full composite key.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CustomerAddressId As Long,ByVal AddressTypeCode As String)")

            ' Reset must run before the Add calls. Otherwise these four conditions would be added
            ' on top of whatever the shared Filter already held.
            Filter.Reset()
            Filter.Add("MasterCustomerId", MasterCustomerId)
            ' The filter takes strings, so the numeric keys go through CStr. SubCustomerId 7
            ' becomes "7", and CustomerAddressId 1234567890123 becomes "1234567890123", with no
            ' digits lost because the parameter is a Long.
            Filter.Add("SubCustomerId", CStr(SubCustomerId))
            Filter.Add("CustomerAddressId", CStr(CustomerAddressId))
            Filter.Add("AddressTypeCode", AddressTypeCode)

            ' Calls the parameterless base Fill, which runs against the Filter just built. The
            ' earlier steps only prepare the Filter; no loading happens before this line.
            Fill()
        End Sub

        ''' <summary>
        ''' Typed Add that returns an index. Overridable and Shadows together mean subclasses can
        ''' override this version, while calls through a base reference still reach the base Add.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerAddressDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAddressDetail)")
            MyBase.Add(Item)
            ' Reports Count - 1 after the add, which is the new item's index when the base appends
            ' at the end. With two items before the call, Count becomes 3 and the method returns
            ' 2.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Asks the base to create and add a new element, then casts it with CType. The returned
        ''' object is the new item itself, not an index.
        ''' </summary>
        Public Overridable Shadows Function Add() As CustomerInfo.CustomerAddressDetail
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerAddressDetail)
        End Function

        ''' <summary>
        ''' Typed Remove that forwards the item to the base Remove. Like Add, it is Shadows, so a
        ''' call through a base-typed reference bypasses this logging.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As CustomerInfo.CustomerAddressDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAddressDetail)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the one schema this collection uses: table name, value properties with column
        ''' mappings, bounds and captions, two code-table lookups, and the relationships to other
        ''' collections. Each property object is fully configured and then added, and the finished
        ''' schema is registered only at the end of the method.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
            ' An empty or Nothing argument falls back to _List.FullName, which InitializeClass
            ' sets. The caption parameter falls back to "Customer Address Detail" in the same way.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Customer Address Detail"
            End If
            ' Binds the schema to the CUS_ADDRESS_DETAIL table as a table object type and turns on
            ' UsePrimarySearchGroup.
            oSchema.TableName = "CUS_ADDRESS_DETAIL"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' First key column (KeyPosition 1). It is required and uses the CUSTOMER_ID type
            ' reference, and its maximum length is read from configuration rather than fixed.
            Dim prop_MasterCustomerId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_MasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .PropertySequenceNumber = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The length limit comes from the cached application parameter CUSTOMER_ID_LENGTH
                ' in subsystem CUS, read through a fresh BusinessContext. CType converts
                ' ParameterValue to Integer, so a value that cannot be converted makes schema
                ' building fail with a cast exception. The same lookup sets the limits of
                ' AttentionMasterCustomer and CompanyMasterCustomer, so all three customer-ID
                ' columns share one length.
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            oSchema.Add(prop_MasterCustomerId)

            ' Second key column. It accepts 0 to 999, which is narrower than the -999 to 999 range
            ' of the attention and company sub-customer columns further down.
            Dim prop_SubCustomerId As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With prop_SubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .PropertySequenceNumber = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            oSchema.Add(prop_SubCustomerId)

            ' Third key column. Its upper bound of 999,999,999,999 is far above the Int32 maximum
            ' of 2,147,483,647, which is why it is declared as Int64 with a long property info.
            ' The Fill parameter for this key is a Long for the same reason.
            Dim prop_CustomerAddressId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With prop_CustomerAddressId
                .Name = "CustomerAddressId"
                .ColumnName = "CUS_ADDRESS_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Address ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .PropertySequenceNumber = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(prop_CustomerAddressId)

            ' Not part of the key and not required. It is exposed to advanced search and bounded
            ' to 0 through 99999.
            Dim prop_PrioritySeq As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With prop_PrioritySeq
                .Name = "PrioritySeq"
                .ColumnName = "PRIORITY_SEQ"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Address Priority"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With
            oSchema.Add(prop_PrioritySeq)

            ' Required 80-character column that is available to advanced search. Unlike
            ' CompanyName, it sets no MinLength.
            Dim prop_LabelName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_LabelName
                .Name = "LabelName"
                .ColumnName = "LABEL_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Name"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            oSchema.Add(prop_LabelName)

            ' Optional 80-character column with an explicit MinLength of 0. It is searchable in
            ' advanced search.
            Dim prop_CompanyName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_CompanyName
                .Name = "CompanyName"
                .ColumnName = "COMPANY_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Company"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMPANY_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            oSchema.Add(prop_CompanyName)

            ' AttentionLine, PersonalLine, JobTitle and MailStop all use the ADDRESS_LINE type
            ' reference with an 80-character limit. Only the first two are flagged for advanced
            ' search.
            Dim prop_AttentionLine As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_AttentionLine
                .Name = "AttentionLine"
                .ColumnName = "ATTENTION_LINE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Attention Line"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            oSchema.Add(prop_AttentionLine)

            Dim prop_PersonalLine As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_PersonalLine
                .Name = "PersonalLine"
                .ColumnName = "PERSONAL_LINE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Personal Line"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            oSchema.Add(prop_PersonalLine)

            Dim prop_JobTitle As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_JobTitle
                .Name = "JobTitle"
                .ColumnName = "JOB_TITLE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Job Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            oSchema.Add(prop_JobTitle)

            Dim prop_MailStop As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_MailStop
                .Name = "MailStop"
                .ColumnName = "MAIL_STOP"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Mail Stop"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            oSchema.Add(prop_MailStop)

            ' Required 400-character column that is also flagged read-only on both insert and
            ' update.
            Dim prop_FormattedDetail As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_FormattedDetail
                .Name = "FormattedDetail"
                .ColumnName = "FORMATTED_DETAIL"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Formatted Detail"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 400
            End With
            oSchema.Add(prop_FormattedDetail)

            ' The YES_NO flags that follow are boolean properties. AP, ship-to, bill-to, directory
            ' and confidential all default to False, while RecurFlag and OneTimeUseFlag set no
            ' DefaultValue.
            Dim prop_APFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_APFlag
                .Name = "APFlag"
                .ColumnName = "AP_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Accounts Payable"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(prop_APFlag)

            Dim prop_ShipToFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_ShipToFlag
                .Name = "ShipToFlag"
                .ColumnName = "SHIP_TO_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ship-To Address"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(prop_ShipToFlag)

            Dim prop_BillToFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_BillToFlag
                .Name = "BillToFlag"
                .ColumnName = "BILL_TO_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bill-To Address"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(prop_BillToFlag)

            Dim prop_DirectoryFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_DirectoryFlag
                .Name = "DirectoryFlag"
                .ColumnName = "DIRECTORY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Add to Directory"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(prop_DirectoryFlag)

            Dim prop_ConfidentialFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_ConfidentialFlag
                .Name = "ConfidentialFlag"
                .ColumnName = "CONFIDENTIAL_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Confidential"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(prop_ConfidentialFlag)

            ' Directory ordering value with a default of 0 and a range of 0 to 9,999,999,999. Ten
            ' digits can exceed the Int32 maximum, so the property is Int64.
            Dim prop_DirectoryPriority As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With prop_DirectoryPriority
                .Name = "DirectoryPriority"
                .ColumnName = "DIRECTORY_PRIORITY"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Directory Priority"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999
            End With
            oSchema.Add(prop_DirectoryPriority)

            ' Date columns such as this one use the datetime type reference and set no minimum,
            ' maximum or default.
            Dim prop_AddressStatusChangeDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With prop_AddressStatusChangeDate
                .Name = "AddressStatusChangeDate"
                .ColumnName = "ADDRESS_STATUS_CHANGE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Status Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_AddressStatusChangeDate)

            Dim prop_RecurFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_RecurFlag
                .Name = "RecurFlag"
                .ColumnName = "RECUR_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Recurring Address"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_RecurFlag)

            Dim prop_SeasonalStartDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With prop_SeasonalStartDate
                .Name = "SeasonalStartDate"
                .ColumnName = "SEASONAL_START_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Seasonal Begin"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_SeasonalStartDate)

            Dim prop_SeasonalEndDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With prop_SeasonalEndDate
                .Name = "SeasonalEndDate"
                .ColumnName = "SEASONAL_END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Seasonal End"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_SeasonalEndDate)

            Dim prop_OneTimeUseFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_OneTimeUseFlag
                .Name = "OneTimeUseFlag"
                .ColumnName = "ONE_TIME_USE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "One Time Use"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_OneTimeUseFlag)

            ' Order-number column limited to 10 characters and typed by ORDER_NO. It is neither
            ' required nor searchable.
            Dim prop_OneTimeUseOrderNumber As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_OneTimeUseOrderNumber
                .Name = "OneTimeUseOrderNumber"
                .ColumnName = "ONE_TIME_USE_ORDER_NO"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "One Time Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 10
            End With
            oSchema.Add(prop_OneTimeUseOrderNumber)

            ' Audit columns follow: ADDOPER and ADDDATE for the creator and creation time, MODOPER
            ' and MODDATE for the last change. Of these four, only AddedBy is marked required, and
            ' both user columns are capped at 20 characters.
            Dim prop_AddedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_AddedBy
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
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            oSchema.Add(prop_AddedBy)

            Dim prop_AddedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With prop_AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_AddedOn)

            Dim prop_ChangedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            oSchema.Add(prop_ChangedBy)

            Dim prop_ChangedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With prop_ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_ChangedOn)

            ' Long value from 0 to 999,999,999,999 with the CONCURRENCY_ID type reference. It is
            ' neither a key nor required.
            Dim prop_ConcurrencyId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With prop_ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(prop_ConcurrencyId)

            ' Master ID half of the attention-customer pair. The AttentionCustomer relationship
            ' below joins it to Customer.MasterCustomerId, and its length limit comes from the
            ' same cached parameter as the primary key column.
            Dim prop_AttentionMasterCustomer As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_AttentionMasterCustomer
                .Name = "AttentionMasterCustomer"
                .ColumnName = "ATTENTION_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Attention Customer ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            oSchema.Add(prop_AttentionMasterCustomer)

            ' Sub ID half of the attention-customer pair. It allows -999 to 999, unlike the 0 to
            ' 999 range of the SubCustomerId key.
            Dim prop_AttentionSubCustomer As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With prop_AttentionSubCustomer
                .Name = "AttentionSubCustomer"
                .ColumnName = "ATTENTION_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            oSchema.Add(prop_AttentionSubCustomer)

            ' Company master and sub IDs mirror the attention pair in type, range and length
            ' source. They feed the CompanyCustomer relationship.
            Dim prop_CompanyMasterCustomer As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_CompanyMasterCustomer
                .Name = "CompanyMasterCustomer"
                .ColumnName = "COMPANY_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Company ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            oSchema.Add(prop_CompanyMasterCustomer)

            Dim prop_CompanySubCustomer As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With prop_CompanySubCustomer
                .Name = "CompanySubCustomer"
                .ColumnName = "COMPANY_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            oSchema.Add(prop_CompanySubCustomer)

            Dim prop_ManualBadStatusFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_ManualBadStatusFlag
                .Name = "ManualBadStatusFlag"
                .ColumnName = "MANUAL_BAD_STATUS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "One Time Use"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(prop_ManualBadStatusFlag)

            ' Boolean column mapped to WEB_MOBILE_DIRECTORY_FLAG with a default of False. It is
            ' not flagged for advanced search.
            Dim prop_WebMobileDirectory As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_WebMobileDirectory
                .Name = "WebMobileDirectory"
                .ColumnName = "WEB_MOBILE_DIRECTORY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Web Mobile Directory"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(prop_WebMobileDirectory)

            'LookupType
            Dim codeLookup_AddressTypeCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
            ' Code-table lookup that is also the fourth key column (KeyPosition 4). The value has
            ' to be a code from the AddressTypeLookup source, and it is the fourth value Fill
            ' filters on.
            With codeLookup_AddressTypeCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTable
                .LookupName = "AddressTypeLookup"
                .Name = "AddressTypeCode"
                .ColumnName = "ADDRESS_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Address Type"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .PropertySequenceNumber = 4
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Subsystem CUS and type ADDRESS_TYPE are attached as lookup parameters. The
                ' status lookup below uses the same subsystem but type ADDRESS_STATUS and a
                ' different LookupName.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "ADDRESS_TYPE", False))
            End With
            oSchema.Add(codeLookup_AddressTypeCode)

            'LookupType
            Dim codeLookup_AddressStatusCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
            ' Required status code drawn from AppCodeLookup. It is searchable but not part of the
            ' key, so Fill never filters on it.
            With codeLookup_AddressStatusCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTable
                .LookupName = "AppCodeLookup"
                .Name = "AddressStatusCode"
                .ColumnName = "ADDRESS_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Address Status"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "ADDRESS_STATUS", False))
            End With
            oSchema.Add(codeLookup_AddressStatusCode)

            ' From this entry onward, several value properties set no ColumnName or TypeRef, so
            ' this schema maps none of them to a column of the table. The address-label variants
            ' differ only in name and caption.
            Dim prop_AddressLabel As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_AddressLabel
                .Name = "AddressLabel"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Address Label"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_AddressLabel)

            Dim prop_AddressLabelWithAddressID As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_AddressLabelWithAddressID
                .Name = "AddressLabelWithAddressID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Address Label With Address ID"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_AddressLabelWithAddressID)

            Dim prop_AddressLabelWithHTMLLineBrakes As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_AddressLabelWithHTMLLineBrakes
                .Name = "AddressLabelWithHTMLLineBrakes"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Address Label"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_AddressLabelWithHTMLLineBrakes)

            Dim prop_AddressLabelWithoutAddressTypeCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_AddressLabelWithoutAddressTypeCode
                .Name = "AddressLabelWithoutAddressTypeCode"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Address Label"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_AddressLabelWithoutAddressTypeCode)

            Dim prop_AddressLabelWithoutAddressTypeCodeAndStreet As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_AddressLabelWithoutAddressTypeCodeAndStreet
                .Name = "AddressLabelWithoutAddressTypeCodeAndStreet"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "AddressLabelWithoutAddressTypeCodeAndStreet"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_AddressLabelWithoutAddressTypeCodeAndStreet)

            ' Object-valued property typed as ICodeItemList. Unlike the other entries it has no
            ' caption and no column.
            Dim prop_AddressTypeCodeList As Milerel.API.Core.ObjectValuePropertyInfo = New Milerel.API.Core.ObjectValuePropertyInfo
            With prop_AddressTypeCodeList
                .Name = "AddressTypeCodeList"
                .Type = GetType(Milerel.API.Core.ICodeItemList)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_AddressTypeCodeList)

            ' Column-less boolean with a default of False. IsAddressLinked, just below, sets no
            ' default.
            Dim prop_CreateRelationshipFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_CreateRelationshipFlag
                .Name = "CreateRelationshipFlag"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Create Employee/Employer Relationship"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(prop_CreateRelationshipFlag)

            Dim prop_IsAddressLinked As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_IsAddressLinked
                .Name = "IsAddressLinked"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Address Linked"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_IsAddressLinked)

            ' Column-less entries for a previous primary address ID and type code, and for
            ' ShowOrdesToPropagateAddress. None of them has a caption or bounds.
            Dim prop_OldPrimaryAddressId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With prop_OldPrimaryAddressId
                .Name = "OldPrimaryAddressId"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_OldPrimaryAddressId)

            Dim prop_OldPrimaryAddressTypeCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With prop_OldPrimaryAddressTypeCode
                .Name = "OldPrimaryAddressTypeCode"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_OldPrimaryAddressTypeCode)

            Dim prop_ShowOrdesToPropagateAddress As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With prop_ShowOrdesToPropagateAddress
                .Name = "ShowOrdesToPropagateAddress"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(prop_ShowOrdesToPropagateAddress)

            ' Links to CustomerAddresses by copying CustomerAddressId onto the matching target
            ' property. It is declared OneToMany but with MaxOccurs 1.
            Dim prop_Address As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo
            With prop_Address
                .Name = "Address"
                .Type = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddress)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Address"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddresses)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("CustomerAddressId", "CustomerAddressId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(prop_Address)

            ' Same join pair and target as Address, but with MaxOccurs 0 and no caption. The two
            ' properties differ only in those settings and in the declared item type.
            Dim prop_Addresses As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo
            With prop_Addresses
                .Name = "Addresses"
                .Type = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddresses)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddresses)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("CustomerAddressId", "CustomerAddressId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(prop_Addresses)

            ' One-to-one link to Customers through the attention master and sub IDs. Each local
            ' property is paired with the target's MasterCustomerId or SubCustomerId. It is the
            ' only relationship here declared with Protected access.
            Dim prop_AttentionCustomer As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo
            With prop_AttentionCustomer
                .Name = "AttentionCustomer"
                .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Attention Customer"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Protected
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("AttentionSubCustomer", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("AttentionMasterCustomer", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(prop_AttentionCustomer)

            ' Same shape as AttentionCustomer, but keyed by the company master and sub IDs and
            ' declared Public.
            Dim prop_CompanyCustomer As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo
            With prop_CompanyCustomer
                .Name = "CompanyCustomer"
                .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Company Customer"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("CompanySubCustomer", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("CompanyMasterCustomer", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(prop_CompanyCustomer)

            ' Joins through this record's own key columns MasterCustomerId and SubCustomerId, so
            ' it links the address detail to its owning customer.
            Dim prop_CustomerInformation As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo
            With prop_CustomerInformation
                .Name = "CustomerInformation"
                .Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Customer Information"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToOne
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(prop_CustomerInformation)

            ' Links to CustomerAddressHistories on all four key properties. Every value Fill
            ' filters on is also copied to the history side.
            Dim prop_Histories As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo
            With prop_Histories
                .Name = "Histories"
                .Type = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddressHistories)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.CustomerAddressHistories)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("AddressTypeCode", "AddressTypeCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("CustomerAddressId", "CustomerAddressId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            oSchema.Add(prop_Histories)

            ' The schema is added to Schemas only after every property has been added to it, so no
            ' partially built schema is ever registered.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared function that exposes property descriptors for the resolved item type without
        ''' needing a collection instance. The element type comes from the same
        ''' App.GetAPITypeForInterface call that InitializeClass uses for _ItemType.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim element_type As System.Type = App.GetAPITypeForInterface(GetType(CustomerAddressDetail))
            ' Searches for a public static PropertyDescriptors method, and FlattenHierarchy lets
            ' it find one declared on a base class. If more than one public static overload has
            ' that name, GetMethod throws AmbiguousMatchException.
            Dim mi As System.Reflection.MethodInfo = element_type.GetMethod("PropertyDescriptors", _
                System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or _
                System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the item type declares no such method, the standard
            ' TypeDescriptor.GetProperties result for that type is returned instead.
            If mi Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(element_type)
            ' Invokes the static method with no instance and no arguments, then casts its return
            ' value. A method that required parameters would fail here with a parameter-count
            ' exception.
            Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function

    End Class
End Namespace

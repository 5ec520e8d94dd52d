Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace AccountingInfo
''' <summary>
''' Because the class is Serializable, the constructor taking SerializationInfo and StreamingContext
''' is what restores an instance. Keep that constructor if the attribute stays.
''' </summary>
<Serializable(), Description("AREcheckReqAnswers"), Bindable(True), ListBindable(True)>
Public Class AREcheckReqAnswers
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' A single logger is shared by all instances of this class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "Public Collection Constructors"
    ''' <summary>
    ''' Adds nothing of its own: each of the four constructors passes its arguments to the matching
    ''' base constructor unchanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The user, organization and organization unit ids go to the base exactly as given. No empty
    ''' or Nothing check is made on any of them here.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Name and ParentObject are handed to the base unchanged. This class keeps no reference of its
    ''' own to the parent object.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' The runtime calls this when it deserializes an instance. info and context go to the base,
    ''' which does the restoring. The only field declared here is the Shared logger, and shared
    ''' fields are not part of an instance's serialized state.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
    ''' <summary>
    ''' This base-class hook sets the collection's identity and type mapping in a fixed order: Name
    ''' when empty, then MilerelNamespace, then the list pair and the item pair. In each pair the
    ''' interface type comes first and the type App maps it to comes second.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        ' InitializeClass and InitializeSchema log plain messages without BusinessContext. The
        ' collection methods further down pass BusinessContext with each debug message.
        _logger.Debug("Entering InitializeClass()")
        ' A name that is already set is kept. Only an empty name is replaced with the class name.
        If Name.Length = 0 Then Name = "AREcheckReqAnswers"
        ' The Milerel namespace value set here is CustomerInfo. It is independent of the Visual
        ' Basic namespace AccountingInfo that contains the class.
        MilerelNamespace = NamespaceEnum.CustomerInfo
        ' _List must be assigned before _ListType, because the mapped type is looked up from it.
        ' The same ordering applies to _Item and _ItemType below.
        _List = GetType(AREcheckReqAnswers)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(AREcheckReqAnswer)
        ' PropertyDescriptors repeats this same lookup for AREcheckReqAnswer itself, because a
        ' Shared method cannot read the instance field _ItemType.
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    ''' <summary>
    ''' An index outside 0 to Count - 1 returns Nothing instead of throwing. For example, with two
    ''' entries, indexes -1 and 2 both return Nothing, so callers must test the result.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AREcheckReqAnswer
        Get
            ' Count is read on every call, so the valid range follows adds and removes made since
            ' the last read. The And operator evaluates both comparisons even when the first
            ' already fails.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' DirectCast throws InvalidCastException if the entry at a valid index is not an
                ' AREcheckReqAnswer. Only an out-of-range index yields Nothing.
                Return DirectCast(MyBase.Item(nIndex), AREcheckReqAnswer)
            Else
                ' An empty collection reaches this branch for every index, including 0, because
                ' the test nIndex < 0 is then always false.
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Shadows hides the base Find only for callers holding an AREcheckReqAnswers reference. A
    ''' caller holding the base type still reaches the base Find.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of AREcheckReqAnswer)) As AREcheckReqAnswer
        ' The debug entry is written before the null check, so a call with a null predicate is
        ' still logged before it throws.
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AREcheckReqAnswer))")
        ' A null predicate is rejected before anything is expanded or enumerated, so no work is
        ' done for it.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Searches the result of Expand() rather than the raw list, so the predicate sees the same
        ' entries Expand returns. It returns the first match in that order, or Nothing when none
        ' match. DirectCast throws if an entry is not an AREcheckReqAnswer.
        Return Expand.Select(Of AREcheckReqAnswer)(Function(obj As BusinessObject) DirectCast(obj, AREcheckReqAnswer)).Where(Function(obj) Match(obj)).FirstOrDefault
    End Function
    ''' <summary>
    ''' Shadows hides the base FindAll in the same way as Find: it applies only to callers holding
    ''' this type.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of AREcheckReqAnswer)) As Generic.List(Of AREcheckReqAnswer)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AREcheckReqAnswer))")
        ' As in Find, the log entry above is written before this check. A null predicate therefore
        ' produces the debug message and then ArgumentNullException.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Same source and cast as Find. When nothing matches, the result is an empty list, never
        ' Nothing.
        Return Expand.Select(Of AREcheckReqAnswer)(Function(obj As BusinessObject) DirectCast(obj, AREcheckReqAnswer)).Where(Function(obj) Match(obj)).ToList
    End Function
    ' Although tempting use of new here is deliberate to prevent derived classes
    ' from complicating things
    Public Shadows Function Expand() As AREcheckReqAnswers
        ' Find and FindAll both enumerate this parameterless overload, so any change to what it
        ' returns changes what they search.
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' The base Expand does the work. This overload only logs and returns the base result typed
        ' as this collection.
        Return MyBase.Expand
    End Function
    ''' <summary>
    ''' Find and FindAll never call this overload. The newFilter argument is passed to the base
    ''' untouched, with no null check here.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As AREcheckReqAnswers
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function
    ''' <summary>
    ''' The append flag is passed through unchanged to the base Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AREcheckReqAnswers
        ' As in the one-argument overload, newFilter is not checked for Nothing before the base
        ' call.
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function
    Public Overridable Overloads Sub Fill(ByVal EcheckReqAnswerId As Long)
        ' The entry is logged before the filter is changed, so it appears even if the fill that
        ' follows fails.
        _logger.Debug(BusinessContext, "Executing Fill(ByVal EcheckReqAnswerId As Long)")
        ' Clears any earlier criteria so the fill is keyed on the id alone. Criteria set by a
        ' caller before Fill(id) are discarded.
        Filter.Reset()
        ' The filter key is the schema property Name, not the column name ECHECK_REQ_ANS_ID. The
        ' id is passed as text, so 12345 becomes "12345".
        Filter.Add("EcheckReqAnswerId", CStr(EcheckReqAnswerId))
        ' This call resolves to the base parameterless Fill, because Overloads hides only base
        ' members with the same signature. That base call performs the load using the single
        ' criterion built just above.
        Fill()
    End Sub
    ''' <summary>
    ''' Shadows hides every base Add overload for callers holding this type. Through an
    ''' AREcheckReqAnswers reference, only the two Add forms declared here can be reached.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As AREcheckReqAnswer) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.AREcheckReqAnswer)")
        ' Item here is the parameter, not the default Item property, because the parameter name
        ' takes precedence inside this method.
        MyBase.Add(Item)
        ' Reports the last position after the add. With three entries before the call this returns
        ' 3, which is the new item's index only when MyBase.Add appends at the end.
        Return Count - 1
    End Function
    ''' <summary>
    ''' The base Add creates and adds a new entry, and this method returns that entry typed as
    ''' AREcheckReqAnswer. Callers therefore get the new object itself, where the other Add returns
    ''' an index.
    ''' </summary>
    Public Overridable Shadows Function Add() As AREcheckReqAnswer
        _logger.Debug(BusinessContext, "Executing Add()")
        Return MyBase.Add
    End Function
    ''' <summary>
    ''' This method uses Overloads rather than Shadows, so the other base Remove forms stay visible
    ''' alongside it, unlike the Add methods above.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As AREcheckReqAnswer)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.AREcheckReqAnswer)")
        ' Whatever happens when the item is not in the collection is left to the base Remove.
        ' Nothing is checked here first.
        MyBase.Remove(Item)
    End Sub
#Region "Schema initialization"
    ''' <summary>
    ''' Either argument left empty or Nothing falls back to the default name or caption, because
    ''' both are tested with String.IsNullOrEmpty.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        ' Builds the table schema for FAR_ECHECK_REQ_ANS. Each property gives its column, caption,
        ' required flag and value or length limits. Most are flagged PublicRead.
        Dim _Schema As New Milerel.API.Core.Schema
        ' Nothing and an empty string both fall through to the type-based name. A name of a single
        ' space is not empty, so it is used exactly as given.
        If Not String.IsNullOrEmpty(strFullName) Then
            _Schema.Name = strFullName
        Else
            ' Falls back to _List, which InitializeClass sets. This default name therefore depends
            ' on InitializeClass having already run.
            _Schema.Name = _List.FullName
        End If
        ' Likewise, a caption made only of spaces is kept, because only Nothing and an empty
        ' string trigger the default below.
        If Not String.IsNullOrEmpty(strItemCaption) Then
            _Schema.ItemCaption = strItemCaption
        Else
            ' This default caption is used whatever schema name was chosen above, so a custom name
            ' with no caption still gets this caption.
            _Schema.ItemCaption = "AR Echeck Req Answer"
        End If
        ' The schema is tied to the table FAR_ECHECK_REQ_ANS, and each ColumnName below names a
        ' column in it. DatabaseObjectType two lines down marks the object as a table.
        _Schema.TableName = "FAR_ECHECK_REQ_ANS"
        _Schema.UsePrimarySearchGroup = True
        _Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' The range 0 to 9999999999999.99 allows 13 digits before the decimal point and 2 after.
        ' Negative amounts are outside the declared range. BaseAmount uses the same limits.
        Dim ActualAmount As New DecimalValuePropertyInfo With {
                .Name = "ActualAmount",
                .ColumnName = "ACTUAL_AMOUNT",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Actual Amount",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "AMOUNT",
                .AccessModifier = AccessModifiers.Public,
                .MinValue = 0D,
                .MaxValue = 9999999999999.99D
        }
        ' Properties are created and added in alphabetical order of their Name. Every property in
        ' this schema sets Unicode to False, IsValueType to True and AccessModifier to
        ' AccessModifiers.Public.
        _Schema.Add(ActualAmount)
        ' Property names and column names differ here (AddedBy maps to ADDOPER, ChangedBy to
        ' MODOPER). Filters such as the one in Fill use the property Name.
        Dim AddedBy As New StringValuePropertyInfo With {
                .Name = "AddedBy",
                .ColumnName = "ADDOPER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Added By",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 20
        }
        ' AddedBy is required, with a limit of 20 characters: a 20-character user id fits and a
        ' 21-character one exceeds MaxLength. Requester and ChangedBy use the same USER_ID TypeRef
        ' and limit.
        _Schema.Add(AddedBy)
        ' AddedOn is required and has a default. Among the date properties, only AddedOn and
        ' ReqTimestamp are both required and given a DefaultValue. AnswerTimestamp, BirthDate and
        ' ChangedOn have neither.
        Dim AddedOn As New DateValuePropertyInfo With {
                .Name = "AddedOn",
                .ColumnName = "ADDDATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Added On",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
        }
        ' The default is taken once, when the schema is built. A schema object still in use after
        ' midnight keeps giving the earlier day's date.
        AddedOn.DefaultValue = Date.Today.Date
        _Schema.Add(AddedOn)
        ' Address1, City, PostalCode and State are the only properties flagged
        ' IsAvailableforAdvancedSearch.
        Dim Address1 As New StringValuePropertyInfo With {
                .Name = "Address1",
                .ColumnName = "ADDRESS_1",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Address 1",
                .IsValueType = True,
                .IsRequired = True,
                .IsAvailableforAdvancedSearch = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ADDRESS_LINE",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 80
        }
        ' Address1 is required, with at most 80 characters, the same limit the Name property uses
        ' further down.
        _Schema.Add(Address1)
        ' AnswerTimestamp does not set IsRequired and gets no DefaultValue, unlike ReqTimestamp,
        ' the other timestamp in this schema.
        Dim AnswerTimestamp As New DateValuePropertyInfo With {
                .Name = "AnswerTimestamp",
                .ColumnName = "ANS_TIMESTAMP",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Answer Timestamp",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
        }
        _Schema.Add(AnswerTimestamp)
        ' Application is required and allows up to 120 characters. That is the longest fixed
        ' MaxLength among the required text properties here.
        Dim Application As New StringValuePropertyInfo With {
                .Name = "Application",
                .ColumnName = "APPLICATION",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Application",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "APPLICATION_CODE_MEDIUM",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 120
        }
        _Schema.Add(Application)
        ' ApprovedFlag is a Boolean with the YES_NO TypeRef. It is not required and has no
        ' DefaultValue set in this schema.
        Dim ApprovedFlag As New BooleanValuePropertyInfo With {
                .Name = "ApprovedFlag",
                .ColumnName = "APPROVED_FLAG",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Approved Flag",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public
        }
        _Schema.Add(ApprovedFlag)
        ' AuthReference is optional and allows up to 30 characters, under the RECEIPT_REFERENCE
        ' TypeRef.
        Dim AuthReference As New StringValuePropertyInfo With {
                .Name = "AuthReference",
                .ColumnName = "AUTH_REFERENCE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Auth Reference",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "RECEIPT_REFERENCE",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 30
        }
        _Schema.Add(AuthReference)
        ' BankAccountNumber is held as a String limited to 19 characters, so leading zeros are
        ' kept as typed. A 20-character value exceeds MaxLength.
        Dim BankAccountNumber As New StringValuePropertyInfo With {
                .Name = "BankAccountNumber",
                .ColumnName = "BANK_ACCOUNT_NUMBER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Account Number",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 19
        }
        _Schema.Add(BankAccountNumber)
        ' BankAccountTypeCode allows only one character: a code such as "C" fits, while a
        ' two-character code exceeds MaxLength.
        Dim BankAccountTypeCode As New StringValuePropertyInfo With {
                .Name = "BankAccountTypeCode",
                .ColumnName = "BANK_ACCOUNT_TYPE_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Account Type",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 1
        }
        _Schema.Add(BankAccountTypeCode)
        ' BankRoutingNumber is held as text with a limit of 9, so a value such as 123456789 fits
        ' exactly and a tenth character exceeds MaxLength. It is required.
        Dim BankRoutingNumber As New StringValuePropertyInfo With {
                .Name = "BankRoutingNumber",
                .ColumnName = "BANK_ROUTING_NUMBER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Routing Number",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 9
        }
        _Schema.Add(BankRoutingNumber)
        ' Same TypeRef and limits as ActualAmount. Change both together if the AMOUNT range
        ' changes.
        Dim BaseAmount As New DecimalValuePropertyInfo With {
                .Name = "BaseAmount",
                .ColumnName = "BASE_AMOUNT",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Base Amount",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "AMOUNT",
                .AccessModifier = AccessModifiers.Public,
                .MinValue = 0D,
                .MaxValue = 9999999999999.99D
        }
        _Schema.Add(BaseAmount)
        ' Batch is required and limited to 10 characters, under the BATCH_ID TypeRef.
        Dim Batch As New StringValuePropertyInfo With {
                .Name = "Batch",
                .ColumnName = "BATCH",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Batch",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "BATCH_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 10
        }
        _Schema.Add(Batch)
        ' BirthDate is an optional date with no default, so an unset value stays empty rather than
        ' taking today's date.
        Dim BirthDate As New DateValuePropertyInfo With {
                .Name = "BirthDate",
                .ColumnName = "BIRTH_DATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Date of Birth",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
        }
        _Schema.Add(BirthDate)
        ' ChangedBy is optional, unlike AddedBy, even though both use the same USER_ID TypeRef and
        ' the same 20-character limit.
        Dim ChangedBy As New StringValuePropertyInfo With {
                .Name = "ChangedBy",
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
                .MaxLength = 20
        }
        _Schema.Add(ChangedBy)
        ' ChangedOn is optional and has no DefaultValue, whereas its counterpart AddedOn is
        ' required and defaults to the date the schema was built.
        Dim ChangedOn As New DateValuePropertyInfo With {
                .Name = "ChangedOn",
                .ColumnName = "MODDATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Changed On",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
        }
        _Schema.Add(ChangedOn)
        ' CheckNumber is text with a limit of 7: "1234567" fits, and "12345678" exceeds MaxLength.
        ' It is not required.
        Dim CheckNumber As New StringValuePropertyInfo With {
                .Name = "CheckNumber",
                .ColumnName = "CHECK_NUMBER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Check Number",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 7
        }
        _Schema.Add(CheckNumber)
        ' CheckTypeCode shares the CODE_CODE TypeRef with BankAccountTypeCode but allows 24
        ' characters instead of 1. The limits therefore come from each property, not from the
        ' TypeRef.
        Dim CheckTypeCode As New StringValuePropertyInfo With {
                .Name = "CheckTypeCode",
                .ColumnName = "CHECK_TYPE_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Check Type",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 24
        }
        _Schema.Add(CheckTypeCode)
        ' City is required and allows at most 40 characters, the same limit as State.
        Dim City As New StringValuePropertyInfo With {
                .Name = "City",
                .ColumnName = "CITY",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "City",
                .IsValueType = True,
                .IsRequired = True,
                .IsAvailableforAdvancedSearch = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ADDRESS_CITY",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 40
        }
        _Schema.Add(City)
        ' Comments is optional and limited to 21 characters.
        Dim Comments As New StringValuePropertyInfo With {
                .Name = "Comments",
                .ColumnName = "COMMENTS",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Comments",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 21
        }
        _Schema.Add(Comments)
        ' Starts at 0 by default and may range from -999999999999 to 999999999999, which is twelve
        ' digits either way.
        Dim ConcurrencyId As New LongValuePropertyInfo With {
                .Name = "ConcurrencyId",
                .ColumnName = "CONCURRENCY_ID",
                .Type = GetType(Long),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Concurrency Id",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CONCURRENCY_ID",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = 0,
                .MinValue = -999999999999,
                .MaxValue = 999999999999
        }
        _Schema.Add(ConcurrencyId)
        ' CountryCode is optional and limited to 5 characters.
        Dim CountryCode As New StringValuePropertyInfo With {
                .Name = "CountryCode",
                .ColumnName = "COUNTRY_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Country Code",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "COUNTRY_CODE",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 5
        }
        _Schema.Add(CountryCode)
        ' CurrencyCode is required and limited to 6 characters, under the CURRENCY TypeRef.
        Dim CurrencyCode As New StringValuePropertyInfo With {
                .Name = "CurrencyCode",
                .ColumnName = "CURRENCY_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Currency Code",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CURRENCY",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 6
        }
        _Schema.Add(CurrencyCode)
        ' DriversLicenseNumber is optional and allows up to 20 characters of text.
        Dim DriversLicenseNumber As New StringValuePropertyInfo With {
                .Name = "DriversLicenseNumber",
                .ColumnName = "DRIVERS_LICENSE_NO",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Drivers License Number",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 20
        }
        _Schema.Add(DriversLicenseNumber)
        ' DriversLicenseStateCode allows only 2 characters, while the State property below allows
        ' 40 characters under a different TypeRef.
        Dim DriversLicenseStateCode As New StringValuePropertyInfo With {
                .Name = "DriversLicenseStateCode",
                .ColumnName = "DRIVERS_LICENSE_STATE_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "State Issued",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 2
        }
        _Schema.Add(DriversLicenseStateCode)
        ' This property is built with a With block instead of an object initializer because it
        ' sets IsReadOnly.OnUpdate, a member of a nested object, which a Visual Basic object
        ' initializer cannot assign. Keep the With form if more nested settings are added here.
        Dim EcheckReqAnswerId As New LongValuePropertyInfo
        With EcheckReqAnswerId
            .Name = "EcheckReqAnswerId"
            .ColumnName = "ECHECK_REQ_ANS_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Echeck Req Answer Id"
            ' IsAutoNumbered and IsRequired are both True here. ConcurrencyId, ReceiptNumber and
            ' SettlementNumber are required but not auto-numbered.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            ' KeyPosition 1 makes this the first key column, and IsReadOnly.OnUpdate blocks
            ' changing it once the row exists. It is the only property here marked auto-numbered
            ' with IsNumberGeneratedUpfront set to True.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = True
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            ' Ids run from 0 to 999999999999. Negative values are outside the declared range,
            ' unlike ReceiptNumber and SettlementNumber, which allow them.
            .MinValue = 0
            ' 999999999999 is twelve nines. Fill(id) does not check this range itself: it turns
            ' any Long into text for the filter.
            .MaxValue = 999999999999
        End With
        _Schema.Add(EcheckReqAnswerId)
        ' EmailAddress is optional and allows up to 100 characters, the same limit as PhoneNumber.
        Dim EmailAddress As New StringValuePropertyInfo With {
                .Name = "EmailAddress",
                .ColumnName = "EMAIL_ADDRESS",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Email Address",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "EMAIL_ADDRESS",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 100
        }
        _Schema.Add(EmailAddress)
        ' ErrorCode is optional and limited to 10 characters.
        Dim ErrorCode As New StringValuePropertyInfo With {
                .Name = "ErrorCode",
                .ColumnName = "ERROR_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Error Code",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 10
        }
        _Schema.Add(ErrorCode)
        ' FederalTaxId is text limited to 11 characters, so separators typed into the value count
        ' toward the limit.
        Dim FederalTaxId As New StringValuePropertyInfo With {
                .Name = "FederalTaxId",
                .ColumnName = "FEDERAL_TAX_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Federal Tax Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 11
        }
        _Schema.Add(FederalTaxId)
        ' LogMessage has a limit of 2000, the largest fixed MaxLength in this schema. RejectReason
        ' and ResponseMessage come next at 650.
        Dim LogMessage As New StringValuePropertyInfo With {
                .Name = "LogMessage",
                .ColumnName = "LOG_MESSAGE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Log Message",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 2000
        }
        _Schema.Add(LogMessage)
        ' MaxLength is not a constant. It is read from the cached application parameter CUS /
        ' CUSTOMER_ID_LENGTH each time the schema is built, using a fresh BusinessContext rather
        ' than this collection's. CInt throws if the stored value cannot be converted to an
        ' Integer, and then the whole schema build fails.
        Dim MasterCustomerId As New StringValuePropertyInfo With {
                .Name = "MasterCustomerId",
                .ColumnName = "MASTER_CUSTOMER_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Master Customer Id",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CUSTOMER_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        }
        ' The length read above is fixed into this property for as long as this schema is in use.
        ' A later change to the cached parameter is picked up only when InitializeSchema runs
        ' again.
        _Schema.Add(MasterCustomerId)
        ' MerchantId is required and limited to 30 characters.
        Dim MerchantId As New StringValuePropertyInfo With {
                .Name = "MerchantId",
                .ColumnName = "MERCHANT_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Merchant Id",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 30
        }
        _Schema.Add(MerchantId)
        ' Within this method, Name now means this local property info. The collection's own Name
        ' property would have to be reached as Me.Name here.
        Dim Name As New StringValuePropertyInfo With {
                .Name = "Name",
                .ColumnName = "NAME",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Name",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "FULL_NAME",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 80
        }
        _Schema.Add(Name)
        ' OrganizationId and OrganizationUnitId are both required, share the ORG TypeRef and allow
        ' at most 8 characters each.
        Dim OrganizationId As New StringValuePropertyInfo With {
                .Name = "OrganizationId",
                .ColumnName = "ORG_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Id",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 8
        }
        _Schema.Add(OrganizationId)
        Dim OrganizationUnitId As New StringValuePropertyInfo With {
                .Name = "OrganizationUnitId",
                .ColumnName = "ORG_UNIT_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Unit Id",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORG",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 8
        }
        _Schema.Add(OrganizationUnitId)
        ' No MinLength or MaxLength is given here. The same holds for ReqStatusCode and
        ' ReqTypeCode, whereas BankAccountTypeCode and CheckTypeCode, which share the CODE_CODE
        ' TypeRef, set their own MaxLength.
        Dim PaymentHandler As New StringValuePropertyInfo With {
                .Name = "PaymentHandler",
                .ColumnName = "PAYMENT_HANDLER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Payment Handler",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
        }
        _Schema.Add(PaymentHandler)
        ' PhoneNumber is optional and, like EmailAddress, allows up to 100 characters.
        Dim PhoneNumber As New StringValuePropertyInfo With {
                .Name = "PhoneNumber",
                .ColumnName = "PHONE_NUMBER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Phone Number",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 100
        }
        _Schema.Add(PhoneNumber)
        ' PostalCode is required and limited to 15 characters.
        Dim PostalCode As New StringValuePropertyInfo With {
                .Name = "PostalCode",
                .ColumnName = "POSTAL_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Postal Code",
                .IsValueType = True,
                .IsRequired = True,
                .IsAvailableforAdvancedSearch = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "POSTAL_CODE",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 15
        }
        _Schema.Add(PostalCode)
        ' The range here is signed: -999999999999 to 999999999999.
        Dim ReceiptNumber As New LongValuePropertyInfo With {
                .Name = "ReceiptNumber",
                .ColumnName = "RECEIPT_NO",
                .Type = GetType(Long),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Receipt Number",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "NUMERIC_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinValue = -999999999999,
                .MaxValue = 999999999999
        }
        _Schema.Add(ReceiptNumber)
        ' RejectReason is optional and allows up to 650 characters, the same as ResponseMessage.
        Dim RejectReason As New StringValuePropertyInfo With {
                .Name = "RejectReason",
                .ColumnName = "REJECT_REASON",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Reject Reason",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 650
        }
        _Schema.Add(RejectReason)
        Dim ReqStatusCode As New StringValuePropertyInfo With {
                .Name = "ReqStatusCode",
                .ColumnName = "REQ_STATUS_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
        }
        _Schema.Add(ReqStatusCode)
        Dim ReqTimestamp As New DateValuePropertyInfo With {
                .Name = "ReqTimestamp",
                .ColumnName = "REQ_TIMESTAMP",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Req Timestamp",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
        }
        ' Same as AddedOn: the default date is fixed when InitializeSchema runs, not when a row is
        ' created.
        ReqTimestamp.DefaultValue = Date.Today.Date
        _Schema.Add(ReqTimestamp)
        Dim ReqTypeCode As New StringValuePropertyInfo With {
                .Name = "ReqTypeCode",
                .ColumnName = "REQ_TYPE_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Req Type Code",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
                .AccessModifier = AccessModifiers.Public
        }
        _Schema.Add(ReqTypeCode)
        ' Requester is required and limited to 20 characters under USER_ID, matching AddedBy.
        Dim Requester As New StringValuePropertyInfo With {
                .Name = "Requester",
                .ColumnName = "REQUESTER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Requester",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 20
        }
        _Schema.Add(Requester)
        ' RequesterIpAddress is optional and stored as text of at most 30 characters.
        Dim RequesterIpAddress As New StringValuePropertyInfo With {
                .Name = "RequesterIpAddress",
                .ColumnName = "REQUESTER_IP_ADDRESS",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Requester Ip Address",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 30
        }
        _Schema.Add(RequesterIpAddress)
        ' ResponseCode is optional and limited to 20 characters.
        Dim ResponseCode As New StringValuePropertyInfo With {
                .Name = "ResponseCode",
                .ColumnName = "RESPONSE_CODE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Response Code",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 20
        }
        _Schema.Add(ResponseCode)
        ' ResponseMessage allows up to 650 characters and is not required.
        Dim ResponseMessage As New StringValuePropertyInfo With {
                .Name = "ResponseMessage",
                .ColumnName = "RESPONSE_MESSAGE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Response Message",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 650
        }
        _Schema.Add(ResponseMessage)
        ' SettlementNumber is required and has the same signed twelve-digit range as
        ' ReceiptNumber, under the same NUMERIC_ID TypeRef as the key.
        Dim SettlementNumber As New LongValuePropertyInfo With {
                .Name = "SettlementNumber",
                .ColumnName = "SETTLEMENT_NO",
                .Type = GetType(Long),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Settlement Number",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "NUMERIC_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinValue = -999999999999,
                .MaxValue = 999999999999
        }
        _Schema.Add(SettlementNumber)
        ' State is required, limited to 40 characters, and uses the STATE_CODE TypeRef.
        Dim State As New StringValuePropertyInfo With {
                .Name = "State",
                .ColumnName = "STATE",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "State",
                .IsValueType = True,
                .IsRequired = True,
                .IsAvailableforAdvancedSearch = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "STATE_CODE",
                .AccessModifier = AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 40
        }
        _Schema.Add(State)
        ' An Integer, not a Long, with the narrow range -999 to 999.
        Dim SubCustomerId As New IntegerValuePropertyInfo With {
                .Name = "SubCustomerId",
                .ColumnName = "SUB_CUSTOMER_ID",
                .Type = GetType(Integer),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Sub Customer Id",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "SUB_SEQUENCE",
                .AccessModifier = AccessModifiers.Public,
                .MinValue = -999,
                .MaxValue = 999
        }
        _Schema.Add(SubCustomerId)
        ' The schema is registered only after every property has been added, so properties added
        ' after this line would not be part of the registered schema.
        Schemas.Add(_Schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
#End Region
    ''' <summary>
    ''' Returns the property descriptors of the item type that App maps AREcheckReqAnswer to, not of
    ''' the interface itself. If that type exposes a public static PropertyDescriptors method,
    ''' including one inherited through FlattenHierarchy, its result is used. Otherwise the standard
    ''' TypeDescriptor list is returned.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' This resolves the mapped item type directly, because this Shared method has no instance
        ' whose _ItemType it could read.
        Dim TypeToReflect As Type = App.GetAPITypeForInterface(GetType(AREcheckReqAnswer))
        ' GetMethod by name throws if the type has more than one public static overload called
        ' PropertyDescriptors, so adding such an overload breaks this lookup.
        Dim CustomPropertyDescriptorsMethod As System.Reflection.MethodInfo = TypeToReflect.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        ' Only static methods are requested, so an instance method named PropertyDescriptors on
        ' the mapped type is not found. In that case the code falls through to TypeDescriptor.
        If CustomPropertyDescriptorsMethod Is Nothing Then
            ' TypeDescriptor.GetProperties on a Type returns the descriptors for that type's
            ' public properties, including any added by descriptor providers registered for the
            ' type.
            Return TypeDescriptor.GetProperties(TypeToReflect)
        Else
            ' Invoke(Nothing, Nothing) works only for a static method with no parameters. The
            ' CType throws if the method returns anything other than a
            ' PropertyDescriptorCollection.
            Return CType(CustomPropertyDescriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace

' Wraps a typed collection of GL cash account business objects stored in the FGL_CASH_ACCOUNT
' table. InitializeClass names the collection and pairs its list and item interface types with the
' concrete API types that Global.App maps them to. InitializeSchema then builds the column schema
' from _List, which InitializeClass must have set first. The Fill overload loads rows by the four
' key columns through the shared Filter. Find and FindAll run a predicate over the result of
' Expand, and PropertyDescriptors hands off to the concrete item type through reflection.
Option Strict On
Option Explicit On
Option Infer On

Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS.Shared


Namespace GeneralLedgerInfo
<Serializable()>
<Description("GLCashAccounts")>
<Bindable(True)>
<ListBindable(True)>
Public Class GLCashAccounts
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance; each member below traces entry and exit through it
    ''' at debug level.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    ''' <summary>
    ''' Forwards a collection name and owning parent object to the base. InitializeClass keeps a
    ''' non-empty name set here instead of replacing it with the default.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub


    ''' <summary>
    ''' Hands deserialization data to the base; this is the constructor signature .NET serialization
    ''' calls for types that deserialize themselves.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' Only a zero-length Name is replaced, so a name supplied by the Name/ParentObject constructor
    ''' survives.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Name.Length = 0 Then
            Name = "GLCashAccounts"
        End If

        MilerelNamespace = NamespaceEnum.GeneralLedgerInfo

        ' _List and _Item hold the interface types, while _ListType and _ItemType hold whatever
        ' concrete types Global.App resolves for them at run time.
        _List = GetType(GLCashAccounts)
        _ListType = [Global].App.GetAPITypeForInterface(_List)

        _Item = GetType(GLCashAccount)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Hides the base indexer so callers get a GLCashAccount directly. Out-of-range indexes return
    ''' Nothing instead of throwing: with Count = 3, indexes 0 to 2 return items, while -1 or 3
    ''' return Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(nIndex As Integer) As GLCashAccount
        Get
            If nIndex >= 0 And nIndex < Count Then
                Return CType(MyBase.Item(nIndex), GLCashAccount)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Rejects a null predicate up front. Otherwise it searches the collection returned by
    ''' Expand(), not just the items already held, casting each element to GLCashAccount. It returns
    ''' the first match, or Nothing when none match.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of GLCashAccount)) As GLCashAccount
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of GLCashAccount))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' CType throws InvalidCastException if any element of the expanded collection is not a
        ' GLCashAccount.
        Return (From obj In Expand().[Select](Function(obj) CType(obj, GLCashAccount)) Where Match(obj) Select obj).FirstOrDefault
    End Function

    ''' <summary>
    ''' Works like Find, but collects every match into a new List, which is empty rather than
    ''' Nothing when no element matches.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of GLCashAccount)) As List(Of GLCashAccount)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of GLCashAccount))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        Return (From obj In Expand().[Select](Function(obj) CType(obj, GLCashAccount)) Where Match(obj) Select obj).ToList
    End Function

    ''' <summary>
    ''' These Expand overloads only retype the base result; the CType cast throws if the base
    ''' returns a collection that is not a GLCashAccounts.
    ''' </summary>
    Public Shadows Function Expand() As GLCashAccounts
        _logger.Debug(BusinessContext, "Executing Expand()")


        Return CType(MyBase.Expand(), GLCashAccounts)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As GLCashAccounts
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")


        Return CType(MyBase.Expand(newFilter), GLCashAccounts)
    End Function

    ''' <summary>
    ''' The append flag is passed to the base unchanged; this class does not interpret it.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLCashAccounts
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")


        Return CType(MyBase.Expand(newFilter, append), GLCashAccounts)
    End Function

    ''' <summary>
    ''' Loads the collection by all four key columns. The filter names match the schema properties
    ''' with KeyPosition 1 to 4, in the same order.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal ReceiptTypeCode As String, ByVal DebitAccount As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ReceiptTypeCode As String,ByVal DebitAccount As String)")

        ' Clearing the shared Filter first stops criteria from an earlier Fill or Expand from
        ' combining with these four values.
        Filter.Reset()
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("ReceiptTypeCode", ReceiptTypeCode)
        Filter.Add("DebitAccount", DebitAccount)

        ' The parameterless Fill runs against the Filter just built, so it must come after the
        ' four Add calls.
        Fill()

    End Sub


    ''' <summary>
    ''' Returns Count - 1 read after the base add. For example, adding to a 2-item collection
    ''' returns 2, which is the new item's index only if the base appends at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As GLCashAccount) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLCashAccount)")

        MyBase.Add(Item)
        Return Count - 1
    End Function

    ''' <summary>
    ''' Asks the base to create and add a new item, then casts it to GLCashAccount; the cast relies
    ''' on the item type set in InitializeClass.
    ''' </summary>
    Public Overridable Shadows Function Add() As GLCashAccount
        _logger.Debug(BusinessContext, "Executing Add()")

        Return CType(MyBase.Add(), GLCashAccount)
    End Function


    Public Overridable Shadows Sub Remove(ByVal Item As GLCashAccount)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLCashAccount)")


        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' An empty or missing strFullName or strItemCaption falls back to a default, since
    ''' String.IsNullOrEmpty treats Nothing and "" alike.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim newSchema As Schema = New Schema()

        If Not String.IsNullOrEmpty(strFullName) Then
            newSchema.Name = strFullName
        Else
            ' This fallback reads _List, so InitializeClass must run before this method, or _List
            ' is Nothing here.
            newSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            newSchema.ItemCaption = strItemCaption
        Else
            newSchema.ItemCaption = "GL Cash Account"
        End If


        ' Maps the schema onto the FGL_CASH_ACCOUNT table, addressed as a table rather than
        ' another database object type.
        newSchema.TableName = "FGL_CASH_ACCOUNT"
        newSchema.UsePrimarySearchGroup = True
        newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        #Region "Property Definitions"

        ' The first four properties are audit columns for who added or changed a row and when; of
        ' these, only AddedBy is marked required.
        Dim pi_AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_AddedBy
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
        newSchema.Add(pi_AddedBy)

        Dim pi_AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
        With pi_AddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public

        End With
        newSchema.Add(pi_AddedOn)

        Dim pi_ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_ChangedBy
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
        newSchema.Add(pi_ChangedBy)

        Dim pi_ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
        With pi_ChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public

        End With
        newSchema.Add(pi_ChangedOn)

        ' Company is required and limited to 5 characters, matching its COMPANY_NUMBER type
        ' reference.
        Dim pi_Company As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_Company
            .Name = "Company"
            .ColumnName = "COMPANY_NUMBER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Company"
            .IsValueType = True

            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMPANY_NUMBER"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 5
        End With
        newSchema.Add(pi_Company)

        ' ConcurrencyId is bounded to 0 through 999999999999, a twelve-digit maximum.
        Dim pi_ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
        With pi_ConcurrencyId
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
        newSchema.Add(pi_ConcurrencyId)

        Dim pi_CurrencyCode As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_CurrencyCode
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
        newSchema.Add(pi_CurrencyCode)

        ' DebitAccount is the fourth and last key column, matching the final criterion Fill adds.
        Dim pi_DebitAccount As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_DebitAccount
            .Name = "DebitAccount"
            .ColumnName = "DEBIT_ACCOUNT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "GL Debit Account"
            .IsValueType = True

            .IsRequired = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ACCOUNT_NO"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 32
        End With
        newSchema.Add(pi_DebitAccount)

        ' Both default flags are booleans backed by the YES_NO type and start as False when no
        ' value is supplied.
        Dim pi_DefaultFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
        With pi_DefaultFlag
            .Name = "DefaultFlag"
            .ColumnName = "DEFAULT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Default for Milerel"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        newSchema.Add(pi_DefaultFlag)

        Dim pi_DefaultForWebFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
        With pi_DefaultForWebFlag
            .Name = "DefaultForWebFlag"
            .ColumnName = "DEFAULT_FOR_WEB_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Default for Web"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        newSchema.Add(pi_DefaultForWebFlag)

        ' MerchantId sets no IsRequired, unlike the key and company columns, so it can be left
        ' empty.
        Dim pi_MerchantId As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_MerchantId
            .Name = "MerchantId"
            .ColumnName = "MERCHANT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Merchant ID"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 30
        End With
        newSchema.Add(pi_MerchantId)

        ' OrganizationId is key column 1, and OrganizationUnitId below is key column 2; both use
        ' the ORG type reference with a maximum length of 8.
        Dim pi_OrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_OrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True

            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 8
        End With
        newSchema.Add(pi_OrganizationId)

        Dim pi_OrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_OrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True

            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 8
        End With
        newSchema.Add(pi_OrganizationUnitId)

        ' ReceiptTypeCode is key column 3, sitting between the organization keys and DebitAccount.
        Dim pi_ReceiptTypeCode As StringValuePropertyInfo = New StringValuePropertyInfo()
        With pi_ReceiptTypeCode
            .Name = "ReceiptTypeCode"
            .ColumnName = "RECEIPT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Receipt Type"
            .IsValueType = True

            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 24
        End With
        newSchema.Add(pi_ReceiptTypeCode)

        #End Region

        ' The schema only takes effect once it is added to Schemas; building newSchema alone
        ' registers nothing.
        Schemas.Add(newSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the concrete item type and looks for a public static PropertyDescriptors method on
    ''' it. FlattenHierarchy makes static methods inherited from base classes count too. If none is
    ''' found, the type's properties as seen by TypeDescriptor are returned instead.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(GLCashAccount))
        Dim method As MethodInfo = apiType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)

        If method Is Nothing Then
            Return TypeDescriptor.GetProperties(apiType)
        Else
            ' Invoke gets Nothing as the target because the method is static, and Nothing as its
            ' argument list.
            Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If

    End Function


End Class
End Namespace

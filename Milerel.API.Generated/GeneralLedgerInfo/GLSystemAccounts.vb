' Provides a typed collection of general ledger system account records on top of the generic
' business object collection, binding each member to GLSystemAccount. InitializeClass records the
' list and item interface types and resolves their concrete API types, and InitializeSchema
' describes how each item property maps to a column of the FGL_SYSTEM_ACCOUNT table. Callers load
' rows by setting the shared Filter and calling Fill, then read them through the index property or
' through Find and FindAll, which search an expanded copy. Add, Remove and the Expand overloads
' delegate to the base collection and cast results back to the typed forms.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace GeneralLedgerInfo
    ''' <summary>
    ''' Marks the collection as serializable and as bindable for list-based data binding; the
    ''' Description value is the same text InitializeClass uses as the default Name.
    ''' </summary>
    <Serializable(),  _
           System.ComponentModel.Description("GLSystemAccounts"),  _
           System.ComponentModel.Bindable(True),  _
           System.ComponentModel.ListBindable(True)>  _
    Public Class GLSystemAccounts
        Inherits BusinessObjectCollection
        
        ''' <summary>
        ''' One shared logger serves every instance, so each debug message is written under this
        ''' class's logger name whichever instance produced it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Passes user, organization and org unit identifiers straight to the base constructor
        ''' without checking them here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        
        ''' <summary>
        ''' Deserialization constructor: serialization calls this signature to rebuild an instance
        ''' of a Serializable type, so removing it would break restoring the collection from a
        ''' stream.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        ''' <summary>
        ''' Sets the type metadata the base collection works from: _List and _Item hold the
        ''' collection and item types, and _ListType and _ItemType hold the API types App resolves
        ''' for them. InitializeSchema reads _List for its default schema name, so this must run
        ''' first.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name given through a constructor is kept, and only an empty name is replaced with
            ' the default.
            If (Me.Name.Length = 0) Then
                Me.Name = "GLSystemAccounts"
            End If
            Me.MilerelNamespace = NamespaceEnum.GeneralLedgerInfo
            _List = GetType(GLSystemAccounts)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(GLSystemAccount)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        
        ''' <summary>
        ''' Typed indexer that returns Nothing for an index outside 0 to Count - 1 instead of
        ''' throwing. With three items, indexes 0, 1 and 2 return items, while -1 and 3 both return
        ''' Nothing, so callers must check for Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As GLSystemAccount
            Get
                If ((nIndex >= 0)  _
                            And (nIndex < Me.Count)) Then
                    ' The cast assumes every stored element is a GLSystemAccount; an element of
                    ' another type would raise an InvalidCastException here.
                    Return CType(MyBase.Item(nIndex),GLSystemAccount)
                End If
                Return Nothing
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the first item of the expanded collection that satisfies Match, or Nothing when
        ''' none does; Expand runs on every call, before the search starts.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of GLSystemAccount)) As GLSystemAccount
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of GLSystemAccount))")
            ' The null check comes before Expand, so a missing predicate fails at once with
            ' ArgumentNullException and no expansion is done.
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim newThis As GLSystemAccounts = Me.Expand
            ' FirstOrDefault stops at the first match, so with duplicates only the earliest item
            ' in expanded order is returned.
            Return newThis.Select(Function(obj) CType(obj, GLSystemAccount)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function
        
        ''' <summary>
        ''' Returns a new List holding every item of the expanded collection that satisfies Match,
        ''' in expanded order. If nothing matches, the list is empty rather than Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of GLSystemAccount)) As System.Collections.Generic.List(Of GLSystemAccount)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of GLSystemAccount))")
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim newThis As GLSystemAccounts = Me.Expand
            ' ToList builds a separate list, so adding to or removing from the result does not
            ' change the collection.
            Return newThis.Select(Function(obj) CType(obj, GLSystemAccount)).Where(Function(obj) Match(obj)).ToList
        End Function
        
        ''' <summary>
        ''' Each Expand overload calls the matching base overload and casts its result back to
        ''' GLSystemAccounts; if the base returned any other collection type the cast would throw.
        ''' </summary>
        Public Function Expand() As GLSystemAccounts
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, GLSystemAccounts)
        End Function
        
        Public Function Expand(ByVal newFilter As Filter) As GLSystemAccounts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), GLSystemAccounts)
        End Function
        
        ''' <summary>
        ''' The append flag goes to the base unchanged; this class gives it no meaning of its own.
        ''' </summary>
        Public Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLSystemAccounts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), GLSystemAccounts)
        End Function
        
        ''' <summary>
        ''' Loads records for one organization, org unit and company. Reset runs first so that
        ''' criteria from an earlier Fill or Expand do not carry over into this query. The three
        ''' filter names match the schema's OrganizationId, OrganizationUnitId and CompanyNumber
        ''' properties, which hold key positions 1, 2 and 3.
        ''' </summary>
        Public Overloads Overridable Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CompanyNumber As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CompanyNumber As String)")
            Me.Filter.Reset
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("CompanyNumber", CompanyNumber)
            ' Calls the parameterless Fill, which performs the load using the filter just built.
            Me.Fill
        End Sub
        
        ''' <summary>
        ''' Adds an existing item and reports its position as Count - 1. For example, two items
        ''' before the call give a count of 3 and a return value of 2, which matches the item's
        ''' index only when the base appends it at the end.
        ''' </summary>
        Public Overridable Function Add(ByVal Item As GLSystemAccount) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLSystemAccount)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function
        
        ''' <summary>
        ''' Asks the base collection to create and add a new item, then casts it to GLSystemAccount
        ''' so callers can set its fields directly.
        ''' </summary>
        Public Overridable Function Add() As GLSystemAccount
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add,GLSystemAccount)
        End Function
        
        Public Overridable Sub Remove(ByVal Item As GLSystemAccount)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLSystemAccount)")
            MyBase.Remove(Item)
        End Sub
        
        ''' <summary>
        ''' Builds the schema that maps item properties to FGL_SYSTEM_ACCOUNT columns and registers
        ''' it in Schemas. The optional arguments override the schema name and item caption; an
        ''' empty or missing value falls back to _List.FullName and "GL System Account".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "",  _
                    Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim _schema As New Milerel.API.Core.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                _schema.Name = strFullName
            Else
                _schema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                _schema.ItemCaption = strItemCaption
            Else
                _schema.ItemCaption = "GL System Account"
            End If
            ' The database object type set below is Table, so these mappings point at a table and
            ' not a view.
            _schema.TableName = "FGL_SYSTEM_ACCOUNT"
            _schema.UsePrimarySearchGroup = true
            _schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
            '  AddedBy
            Dim AddedBy As New Milerel.API.Core.StringValuePropertyInfo
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = true
                .IsRequired = true
                ' MaxLength 20 limits user ids in ADDOPER, and ChangedBy uses the same limit.
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            _schema.Add(AddedBy)
            '  AddedOn
            Dim AddedOn As New Milerel.API.Core.DateValuePropertyInfo
            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(AddedOn)
            '  ChangedBy
            Dim ChangedBy As New Milerel.API.Core.StringValuePropertyInfo
            With ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            _schema.Add(ChangedBy)
            '  ChangedOn
            Dim ChangedOn As New Milerel.API.Core.DateValuePropertyInfo
            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(ChangedOn)
            '  ConcurrencyId
            Dim ConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
            With ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CType(0,Int64)
                .MaxValue = CType(999999999999,Int64)
            End With
            _schema.Add(ConcurrencyId)
            '  CurrencyCorrectionAccount
            Dim CurrencyCorrectionAccount As New Milerel.API.Core.StringValuePropertyInfo
            With CurrencyCorrectionAccount
                .Name = "CurrencyCorrectionAccount"
                .ColumnName = "CURRENCY_CORR_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Currency Correction Account"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(CurrencyCorrectionAccount)
            '  ExternalPayableAccount
            Dim ExternalPayableAccount As New Milerel.API.Core.StringValuePropertyInfo
            With ExternalPayableAccount
                .Name = "ExternalPayableAccount"
                .ColumnName = "EXTERNAL_PAYABLE_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "External Payable Account"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 32
            End With
            _schema.Add(ExternalPayableAccount)
            '  OrganizationId
            Dim OrganizationId As New Milerel.API.Core.StringValuePropertyInfo
            With OrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = true
                .IsRequired = true
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            _schema.Add(OrganizationId)
            '  OrganizationUnitId
            Dim OrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo
            With OrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = true
                .IsRequired = true
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            _schema.Add(OrganizationUnitId)
            '  PayableAccount
            Dim PayableAccount As New Milerel.API.Core.StringValuePropertyInfo
            With PayableAccount
                .Name = "PayableAccount"
                .ColumnName = "PAYABLE_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Payable Account"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(PayableAccount)
            '  ReceiptTransferAccount
            Dim ReceiptTransferAccount As New Milerel.API.Core.StringValuePropertyInfo
            With ReceiptTransferAccount
                .Name = "ReceiptTransferAccount"
                .ColumnName = "RCPT_TRANSFER_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Receipt Transfer Account"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(ReceiptTransferAccount)
            '  UnappliedReceiptAccount
            Dim UnappliedReceiptAccount As New Milerel.API.Core.StringValuePropertyInfo
            With UnappliedReceiptAccount
                .Name = "UnappliedReceiptAccount"
                .ColumnName = "UNAPPLIED_RECEIPT_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Unapplied Receipt Account"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(UnappliedReceiptAccount)
            '  UnearnedIncomeAccount
            Dim UnearnedIncomeAccount As New Milerel.API.Core.StringValuePropertyInfo
            With UnearnedIncomeAccount
                .Name = "UnearnedIncomeAccount"
                .ColumnName = "UNEARNED_INCOME_ACCOUNT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Unearned Income Account"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            _schema.Add(UnearnedIncomeAccount)
            '  CompanyNumber
            Dim CompanyNumber As New Milerel.API.Core.CodePropertyInfo
            With CompanyNumber
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.List
                .LookupName = "FglCompanyOrgUnitLookup"
                .Name = "CompanyNumber"
                .ColumnName = "COMPANY_NUMBER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Company"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .KeyPosition = 3
                .Unicode = false
                .TypeRef = "COMPANY_NUMBER"
                .AccessModifier = AccessModifiers.Public
                ' The lookup parameters fill ORG_ID and ORG_UNIT_ID from the item's OrganizationId
                ' and OrganizationUnitId, so the company choices depend on those two fields being
                ' set first.
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", true))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", true))
            End With
            _schema.Add(CompanyNumber)
            ' Registering the schema last means it enters Schemas only after every property has
            ' been added.
            Me.Schemas.Add(_schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
        ''' <summary>
        ''' Returns property descriptors for the concrete item type resolved from the
        ''' GLSystemAccount interface. If that type exposes a public static PropertyDescriptors
        ''' method, inherited ones included through FlattenHierarchy, its result is used; otherwise
        ''' the standard TypeDescriptor reflection result is returned.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim itemType As System.Type = App.GetAPITypeForInterface(GetType(GLSystemAccount))
            Dim pdm As System.Reflection.MethodInfo = _
                itemType.GetMethod("PropertyDescriptors",  _
                    System.Reflection.BindingFlags.FlattenHierarchy Or  _
                        System.Reflection.BindingFlags.Public Or  _
                        System.Reflection.BindingFlags.Static)
            ' When the item type has no such static method, pdm is Nothing and descriptors come
            ' from TypeDescriptor.GetProperties instead.
            If (pdm Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
            Else
                ' The method is invoked with no instance and no arguments, so it must be static
                ' and take no parameters; its result is then cast to PropertyDescriptorCollection.
                Return CType(pdm.Invoke(Nothing, Nothing),System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace

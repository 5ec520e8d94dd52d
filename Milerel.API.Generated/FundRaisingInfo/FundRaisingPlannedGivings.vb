' Provides a typed collection of planned-giving rows on top of BusinessObjectCollection.
' InitializeSchema registers one Schema that maps each property to a column of FND_PLANNED_GIVING
' and records its type, length, range, required flag, key position and code lookup. The public
' members mostly log, cast and forward to the base, so items come back as FundRaisingPlannedGiving
' rather than BusinessObject. Fill(org, unit, plan) resets the shared Filter to the three key
' properties before calling the base Fill. InitializeClass sets _List, which InitializeSchema
' reads when no strFullName is given, so InitializeClass has to run first. Find and FindAll search
' the result of Expand, not the collection's current contents as they stand.
Option Strict Off

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupExtensionMethods
Imports System

Imports Milerel.API.Core.AccessTokenExtensionMethods
Imports Milerel.Logging

Namespace FundRaisingInfo

    ''' <summary>
    ''' This class corresponds to a set of Fundraising Planned Giving rows in CRM
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.ComponentModel.Description("FundRaisingPlannedGivings"),
    System.ComponentModel.Bindable(True),
    System.ComponentModel.ListBindable(True)>
    Public Class FundRaisingPlannedGivings
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, because it is Shared and created once per class.
        ''' Public methods pass MyBase.BusinessContext with their message, while InitializeClass and
        ''' InitializeSchema log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Creates a FundRaisingPlannedGivings object
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Creates a FundRaisingPlannedGivings object 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal UserId As System.String, ByVal OrgId As System.String, ByVal OrgUnitId As System.String)
            ' The user, organization and organization-unit identifiers are passed to the base
            ' unchanged; this class adds no checks of its own on them.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates a FundRaisingPlannedGiving collection with a specified parent object
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal Name As System.String, ByVal ParentObject As BusinessObject)
            ' Builds the collection as a named child of ParentObject. InitializeClass replaces
            ' Name only when it is empty, so a non-empty Name that reaches it is kept.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the constructor signature the .NET serialization runtime calls to rebuild an
        ''' ISerializable object. Together with the Serializable attribute it lets the collection
        ''' round-trip, and the stored data is handed to the base untouched.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' See the description on the base function for details.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeClass()
            ' Fills in the identity of the collection: its name, namespace enum value, and the
            ' list and item types the base works with. InitializeSchema depends on _List being set
            ' here.
            _logger.Debug("Entering InitializeClass()")
            ' Name must not be Nothing at this point, because .Length is read directly and a
            ' Nothing value would raise NullReferenceException.
            If Me.Name.Length = 0 Then
                Me.Name = "FundRaisingPlannedGivings"
            End If      'can be called from deserialization, where name has already been filled in
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo
            ' _List and _Item keep the declared types. _ListType and _ItemType hold whatever
            ' GetAPITypeForInterface returns for each of them, so the declared and resolved types
            ' can differ.
            _List = GetType(FundRaisingPlannedGivings)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(FundRaisingPlannedGiving)
            ' PropertyDescriptors performs the same GetAPITypeForInterface lookup on the item
            ' type, so both places agree on which item type is used at run time.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Returns a single Fundraising Planned Giving from the collection.
        ''' </summary>
        ''' <remarks></remarks>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingPlannedGiving
            Get
                ' An index out of range yields Nothing instead of an exception. For example, with
                ' Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing. The VB And
                ' evaluates both comparisons, which is harmless because both are cheap.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' CType raises InvalidCastException if the base holds an element at this index
                    ' that is not a FundRaisingPlannedGiving.
                    Item = CType(MyBase.Item(nIndex), FundRaisingPlannedGiving)
                Else
                    Item = Nothing
                End If
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Returns the first Fundraising Planned Giving that matches the predicate specified by Match.
        ''' </summary>
        ''' <param name="Match">The System.Predicate(Of FundRaisingPlannedGiving) that defines the condition of the Fundraising Planned Giving to be returned.</param>
        ''' <returns>A fundRaisingPlannedGiving object </returns>
        ''' <remarks></remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of FundRaisingPlannedGiving)) As FundRaisingPlannedGiving
            _logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingPlannedGiving))")
            ' The null check runs before Expand, so a missing predicate fails at once and never
            ' triggers an expansion or fill.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over what Expand returns. Per the Expand remarks, an empty
            ' collection may be filled first, so Find can return an item that was not in the
            ' collection before the call.
            With Me.Expand()
                ' Items are tested in enumeration order, and the first match wins. For example, if
                ' the items are A, B and C and both B and C satisfy Match, B is returned. When
                ' nothing matches, FirstOrDefault gives Nothing. DirectCast raises
                ' InvalidCastException on any element that is not a FundRaisingPlannedGiving.
                Return .Select(Function(obj As BusinessObject) DirectCast(obj, FundRaisingPlannedGiving)).Where(Function(obj) Match(obj)).FirstOrDefault()
            End With
        End Function

        ''' <summary>
        ''' Returns all Fundraising Planned Givings that match the predicate specified by Match.
        ''' </summary>
        ''' <param name="Match">The System.Predicate(Of FundRaisingPlannedGiving) that defines the condition of the Fundraising Planned Givings to be returned.</param>
        ''' <returns>A list of FundRaisingPlannedGivings objects</returns>
        ''' <remarks></remarks>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of FundRaisingPlannedGiving)) As List(Of FundRaisingPlannedGiving)
            _logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingPlannedGiving))")
            ' As in Find, the argument is checked before Expand is reached.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            With Me.Expand()
                ' ToList builds a new List, so an empty result is an empty list, not Nothing.
                ' Adding or removing entries in the returned list does not change this collection.
                ' Match order follows enumeration order, as in Find.
                Return .Select(Function(obj As BusinessObject) DirectCast(obj, FundRaisingPlannedGiving)).Where(Function(obj) Match(obj)).ToList()
            End With
        End Function

        ''' <summary>
        ''' See the description on the base function for details.
        ''' </summary>
        ''' <remarks>
        ''' This collection allows you to expand all the Fundraising Planned Giving objects at once, instead of
        ''' expanding each Fundraising Planned Giving individually.
        ''' <p>This method expands all the Fundraising Planned Givings in this collection to the next level,
        ''' based on the expand properties in each class's schema.  (See BusinessObjectCollection.Expand for more information on the drill-down expand conecpt.)</p>
        ''' <p>This method uses the filters and filter order previously set to retrieve
        ''' the desired set of information from CRM.</p>
        ''' <p>If you call expand on an empty collection, this will automatically call Fill.
        ''' If you don't want to do this, set the Filter.FillOnExpand property to FALSE.</p>
        ''' </remarks>
        Public Overloads Function Expand() As FundRaisingPlannedGivings
            _logger.Debug(MyBase.BusinessContext, "Executing Expand()")
            ' DirectCast succeeds only when the base returns an instance of this class or a class
            ' derived from it; any other result raises InvalidCastException.
            Expand = DirectCast(MyBase.Expand(), FundRaisingPlannedGivings)
        End Function

        ''' <summary>
        ''' See the related Expand() function, and the description of BusinessObjectCollection.Expand(newFilter) for details.
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter) As FundRaisingPlannedGivings
            _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' CType behaves like DirectCast here because no user-defined conversion is declared on
            ' this class. A base result of another type fails with InvalidCastException.
            Expand = CType(MyBase.Expand(newFilter), FundRaisingPlannedGivings)
        End Function

        ''' <summary>
        ''' See the related Expand() function, and the description of BusinessObjectCollection.Expand(newFilter, append) for details.
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingPlannedGivings
            _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is forwarded unchanged; what it does to existing items is decided by
            ' the base overload.
            Expand = CType(MyBase.Expand(newFilter, append), FundRaisingPlannedGivings)
        End Function

        ''' <summary>
        ''' Fills the collection of Fundraising Planned Givings with a single Fundraising Planned Giving for all Fundraising Planned Givings that
        ''' match the filter values as specified.
        ''' </summary>
        ''' <param name="OrganizationId">Filter by this ORG_ID value in CRM</param>
        ''' <param name="OrganizationUnitId">Filter by this ORG_UNIT_ID value in CRM</param>
        ''' <param name="PlanId">Filter by this PLAN_ID value in CRM</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As System.String, ByVal OrganizationUnitId As System.String, ByVal PlanId As System.String)
            _logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal PlanId As String)")
            ' Reset discards every criterion set earlier, so only the three values below apply.
            ' These criteria stay on Filter after the call, and later operations that use the
            ' stored filters see them.
            Filter.Reset()
            ' The strings are schema property Names, not ColumnNames, so the schema maps
            ' OrganizationId to ORG_ID. Renaming a property in InitializeSchema means changing the
            ' matching string here as well.
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' OrganizationId, OrganizationUnitId and PlanId are the properties given KeyPosition
            ' 1, 2 and 3 in InitializeSchema. Filtering on all three therefore targets one plan by
            ' its full key.
            Filter.Add("PlanId", PlanId)
            ' This resolves to the inherited parameterless Fill, which reads the Filter just
            ' built. A subclass overriding this three-argument overload still reaches the base
            ' here unless it also overrides Fill().
            Me.Fill()
        End Sub
        
        ''' <summary>
        ''' See the description on the base function for details.
        ''' </summary>
        ''' <remarks>New Fundraising Planned Givings added to the collection through this method are not automatically saved to CRM.</remarks>
        Public Overridable Overloads Function Add(ByVal Item As FundRaisingInfo.FundRaisingPlannedGiving) As Integer
            _logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingPlannedGiving)")
            ' The item is appended in memory only; the base Add receives it as a BusinessObject
            ' through the typed parameter.
            MyBase.Add(Item)
            ' The return value is computed as Count - 1 after the add. For example, with two items
            ' before the call, Count becomes 3 and the method returns 2.
            return Me.Count - 1
        End Function

        ''' <summary>
        ''' See the description on the base function for details.
        ''' </summary>
        ''' <remarks>New Fundraising Planned Givings added to the collection through this method are not automatically saved to CRM.</remarks>
        Public Overridable Overloads Function Add() As FundRaisingInfo.FundRaisingPlannedGiving
            _logger.Debug(MyBase.BusinessContext, "Executing Add()")
            ' MyBase.Add without parentheses calls the base's parameterless Add, which creates the
            ' new element. CType then types it, and raises InvalidCastException if the base
            ' created some other kind of object.
            Add = CType(MyBase.Add, FundRaisingInfo.FundRaisingPlannedGiving)
        End Function

        ''' <summary>
        ''' See the description on the base function for details.
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingInfo.FundRaisingPlannedGiving)
            _logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingPlannedGiving)")
            ' The explicit CType to BusinessObject selects the base overload that takes a
            ' BusinessObject.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        ''' <summary>
        ''' See the description on the base function for details.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds all column metadata on a single local Schema and registers it with Me.Schemas
            ' only at the very end. Value properties are added in alphabetical order of Name, and
            ' the code-lookup properties follow after them.
            _logger.Debug("Entering InitializeSchema")
            Dim s As New Schema
            ' A caller-supplied name wins. Both Nothing and "" fall through to the default,
            ' because String.IsNullOrEmpty treats them the same.
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                ' The default is the namespace-qualified name of the list type. This dereferences
                ' _List, so calling InitializeSchema before InitializeClass has set it raises
                ' NullReferenceException.
                s.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                ' The caption falls back to a fixed singular label when strItemCaption is Nothing
                ' or empty.
                s.ItemCaption = "Fundraising Planned Giving"
            End If
            ' Every ColumnName assigned below names a column of this table, and each Name is the
            ' property that column is exposed as.
            s.TableName = "FND_PLANNED_GIVING"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' spi, dpi and mpi are reused for many properties. Each block starts with New, so no
            ' setting carries over from the previous property; copying a block without its New
            ' line would overwrite the property just added.
            Dim spi As StringValuePropertyInfo
            Dim dpi As DateValuePropertyInfo
            Dim mpi As DecimalValuePropertyInfo
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required, while its companion AddedOn is not. ChangedBy and ChangedOn
                ' are both optional.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                ' All three properties with TypeRef USER_ID (AddedBy, ChangedBy and StaffUserId)
                ' have a MaxLength of 20.
                .MaxLength = 20
            End With
            s.Add(spi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "AnnualIncomeAmount"
                .ColumnName = "ANNUAL_INCOME_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Annual Income"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                ' Amount bounds run from 0 to 1000000000000000 (10^15), so any negative amount
                ' falls outside the range. The same pair is used by every AMOUNT property except
                ' CostBasis and PrincipalAmount.
                .MinValue = 0
                .MaxValue = 1000000000000000D
            End With
            s.Add(mpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "AnnualPaymentAmount"
                .ColumnName = "ANNUAL_PAYMENT_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Annual Payment"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 1000000000000000D
            End With
            s.Add(mpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "AnnuityRatePct"
                .ColumnName = "ANNUITY_RATE_PCT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Annuity Rate"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' Percentage properties share the bounds 0 and 100. For example, 5.5 lies inside
                ' the range and 150 lies outside.
                .MaxValue = 100
            End With
            s.Add(mpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "Beneficiary1"
                .ColumnName = "BENEFICIARY_1"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Beneficiary 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                ' FULL_NAME properties (Beneficiary1, Beneficiary2, StaffAssigned and Trustee)
                ' each allow 80 characters.
                .MaxLength = 80
            End With
            s.Add(spi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "Beneficiary1BirthDate"
                .ColumnName = "BENEFICIARY_1_BIRTH_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Beneficiary 1 DOB"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            ' Date properties set no minimum or maximum, so the schema imposes no range on them.
            s.Add(dpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "Beneficiary2"
                .ColumnName = "BENEFICIARY_2"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Beneficiary 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            s.Add(spi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "Beneficiary2BirthDate"
                .ColumnName = "BENEFICIARY_2_BIRTH_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Beneficiary 2 DOB"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            s.Add(spi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "CharitableDeductionAmount"
                .ColumnName = "CHARITABLE_DEDUCTION_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Charitable Deduction"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 1000000000000000D
            End With
            s.Add(mpi)
            
            spi = New StringValuePropertyInfo()
            With spi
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
                ' Comments has the largest string limit in this schema, at 2000 characters.
                .MaxLength = 2000
            End With
            s.Add(spi)
            
            ' lpi is the only LongValuePropertyInfo here; ConcurrencyId is the one Int64 column.
            Dim lpi As LongValuePropertyInfo
            lpi = New LongValuePropertyInfo()
            With lpi
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' The upper bound has twelve nines, 999999999999, which is well within Int64.
                .MaxValue = 999999999999
            End With
            s.Add(lpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "CostBasis"
                .ColumnName = "COST_BASIS"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cost Basis"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                ' CostBasis is required but defaults to 0, so a new row that never sets it still
                ' carries a value.
                .DefaultValue = 0
                .MinValue = 0
                ' The maximum, 9999999999999.99, is below the 10^15 used by other AMOUNT
                ' properties even though the TypeRef is the same. TypeRef alone therefore does not
                ' decide the range, and PrincipalAmount uses this same lower limit.
                .MaxValue = 9999999999999.99D
            End With
            s.Add(mpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "DepreciableValueAmount"
                .ColumnName = "DEPRECIABLE_VALUE_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Depreciable Value"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 1000000000000000D
            End With
            s.Add(mpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                ' Description is required and has no default value, unlike the required numeric
                ' properties with DefaultValue 0.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_SHORT"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 100
            End With
            s.Add(spi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "DonorDeathDate"
                .ColumnName = "DONOR_DEATH_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Date of Death"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "ExecutorAddress"
                .ColumnName = "EXECUTOR_ADDRESS"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "ExecutorAddress"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The executor string properties set MinLength 0 explicitly, so empty text is
                ' allowed. PlanId is the only property that demands at least one character.
                .MaxLength = 400
            End With
            s.Add(spi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "ExecutorEmailAddress"
                .ColumnName = "EXECUTOR_EMAIL_ADDRESS"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Executor Email"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "EMAIL_ADDRESS"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            s.Add(spi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "ExecutorFax"
                .ColumnName = "EXECUTOR_FAX"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Executor Fax"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            s.Add(spi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "ExecutorName"
                .ColumnName = "EXECUTOR_NAME"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Executor Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With
            s.Add(spi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "ExecutorPhone"
                .ColumnName = "EXECUTOR_PHONE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Executor Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            s.Add(spi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "FirstPaymentDate"
                .ColumnName = "FIRST_PAYMENT_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "First Payment"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "FundRateOfReturnPct"
                .ColumnName = "FUND_RATE_OF_RETURN_PCT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fund Rate Of Return"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 100
            End With
            s.Add(mpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "InterestRate"
                .ColumnName = "INTEREST_RATE"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Interest Rate"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 100
            End With
            s.Add(mpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Bill-To ID"
                .IsValueType = True
                .IsRequired = True
                ' IsReadOnly.OnUpdate lets the value be set when a row is created but not changed
                ' afterward. The same flag is set on OrganizationId, OrganizationUnitId, PlanId
                ' and SubCustomerId.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The length limit comes from the cached CUS/CUSTOMER_ID_LENGTH application
                ' parameter, looked up with a fresh BusinessContext rather than this collection's
                ' context. Because Option Strict is Off, ParameterValue is converted to the
                ' MaxLength type at run time, and a value that cannot be converted raises an
                ' exception that aborts InitializeSchema.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New  BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            s.Add(spi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "OrdinaryIncomeAmount"
                .ColumnName = "ORDINARY_INCOME_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Ordinary Income"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 1000000000000000D
            End With
            s.Add(mpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' OrganizationId, OrganizationUnitId and PlanId carry KeyPosition 1, 2 and 3, in
                ' that order. The three-argument Fill filters on exactly this trio.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            s.Add(spi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            s.Add(spi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "PayoutRate"
                .ColumnName = "PAYOUT_RATE"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Payout Rate"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 100
            End With
            s.Add(mpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "PlanId"
                .ColumnName = "PLAN_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Plan"
                ' PlanId is auto-numbered and is the only property with IsNumberGeneratedUpfront
                ' set to True. Every other value property sets it to False, while the code-lookup
                ' properties leave it unset.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                ' Only PlanId, PlanStatusCode and PlanTypeCode are marked
                ' IsAvailableforAdvancedSearch.
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                ' MinLength 1 rules out an empty plan identifier. The maximum is 24 characters.
                .MinLength = 1
                .MaxLength = 24
            End With
            s.Add(spi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "PlannedGivingProfessionalMasterCustomerId"
                .ColumnName = "PLANNED_GIVING_PROFESSIONAL_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Professional Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' This uses the same cached customer-ID length as MasterCustomerId, so both
                ' customer columns follow one setting. MinLength 0 and the absence of IsRequired
                ' leave it optional.
                .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New  BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            End With
            s.Add(spi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "PlannedGivingProfessionalName"
                .ColumnName = "PLANNED_GIVING_PROFESSIONAL_NAME"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Professional Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            s.Add(spi)
            
            ' ipi is reused for the four Int32 properties: PlannedGivingProfessionalSubCustomerId,
            ' SubCustomerId, TermsInYears and UsefulLifeInYears.
            Dim ipi As IntegerValuePropertyInfo
            ipi = New IntegerValuePropertyInfo()
            With ipi
                .Name = "PlannedGivingProfessionalSubCustomerId"
                .ColumnName = "PLANNED_GIVING_PROFESSIONAL_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Professional Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                ' Unlike SubCustomerId, this sub-customer property sets no MinValue or MaxValue,
                ' so the schema applies no range to it.
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(ipi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "PlanStatusDate"
                .ColumnName = "PLAN_STATUS_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Status Date"
                .IsValueType = True
                ' PlanStatusDate and RecordCreationDate are the two required date properties.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "PrincipalAmount"
                .ColumnName = "PRINCIPAL_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Principal Amount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                ' PrincipalAmount is required with a default of 0, so it behaves like CostBasis in
                ' both its default and its 9999999999999.99 cap.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999999.99D
            End With
            s.Add(mpi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "RecordCreationDate"
                .ColumnName = "RECORD_CREATION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Record Creation"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "SalvageValueAmount"
                .ColumnName = "SALVAGE_VALUE_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Salvage Value"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 1000000000000000D
            End With
            s.Add(mpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "StaffAssigned"
                .ColumnName = "STAFF_ASSIGNED"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Staff Assigned"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            s.Add(spi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "StaffUserId"
                .ColumnName = "STAFF_USER_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Staff User Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            s.Add(spi)
            
            ipi = New IntegerValuePropertyInfo()
            With ipi
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' SubCustomerId is limited to 0 through 999. For example, 1000 is out of range.
                .MaxValue = 999
            End With
            s.Add(ipi)
            
            mpi = New DecimalValuePropertyInfo()
            With mpi
                .Name = "TaxFreePortionAmount"
                .ColumnName = "TAX_FREE_PORTION_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Tax Free Portion"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 1000000000000000D
            End With
            s.Add(mpi)
            
            ipi = New IntegerValuePropertyInfo()
            With ipi
                .Name = "TermsInYears"
                .ColumnName = "TERMS_IN_YEARS"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Terms in Years"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' TermsInYears is required with a default of 0, and its upper bound is 999 years.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            s.Add(ipi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "TransferDate"
                .ColumnName = "TRANSFER_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Transfer Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            spi = New StringValuePropertyInfo()
            With spi
                .Name = "Trustee"
                .ColumnName = "TRUSTEE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Trustee"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 80
            End With
            s.Add(spi)
            
            ipi = New IntegerValuePropertyInfo()
            With ipi
                .Name = "UsefulLifeInYears"
                .ColumnName = "USEFUL_LIFE_IN_YEARS"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Useful Life In Years"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' UsefulLifeInYears allows 0 to 9999, which is a wider range than TermsInYears.
                .MaxValue = 9999
            End With
            s.Add(ipi)
            
            dpi = New DateValuePropertyInfo()
            With dpi
                .Name = "ValuationDate"
                .ColumnName = "VALUATION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Valuation Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(dpi)
            
            ' cpi describes coded properties. LookupType Code is used with named lookups
            ' (AppealListLookup, FundCampaignLookup and FundListLookup), while AppCode is used
            ' with AppCodeLookup.
            Dim cpi As CodePropertyInfo
            cpi = New CodePropertyInfo()
            With cpi
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "AppealListLookup"
                .Name = "Appeal"
                .ColumnName = "APPEAL"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Appeal"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "APPEAL_CODE"
                .AccessModifier = AccessModifiers.Public
                ' For the three Code lookups, the second argument names a property of this schema
                ' and the flag is True. The AppCode lookups pass fixed literals with the flag
                ' False instead. Renaming OrganizationId or OrganizationUnitId therefore requires
                ' updating these strings.
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            s.Add(cpi)
            
            cpi = New CodePropertyInfo()
            With cpi
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "AssetTypeCode"
                .ColumnName = "ASSET_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Asset Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The four AppCode properties (AssetTypeCode, PayoutFrequencyCode, PlanStatusCode
                ' and PlanTypeCode) share AppCodeLookup and Subsystem FND. They differ only in the
                ' Type literal.
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("Type", "ASSET_TYPE", False))
            End With
            s.Add(cpi)
            
            cpi = New CodePropertyInfo()
            With cpi
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "FundCampaignLookup"
                .Name = "Campaign"
                .ColumnName = "CAMPAIGN"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Campaign"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CAMPAIGN_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            s.Add(cpi)
            
            cpi = New CodePropertyInfo()
            With cpi
                .LookupType = LookupEnums.LookupConfigType.Code
                .LookupName = "FundListLookup"
                .Name = "Fund"
                .ColumnName = "FUND"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Fund"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "FUND_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            s.Add(cpi)
            
            cpi = New CodePropertyInfo()
            With cpi
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "PayoutFrequencyCode"
                .ColumnName = "PAYOUT_FREQUENCY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Payout Frequency"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("Type", "PAYOUT_FREQUENCY", False))
            End With
            s.Add(cpi)
            
            cpi = New CodePropertyInfo()
            With cpi
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "PlanStatusCode"
                .ColumnName = "PLAN_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Plan Status"
                .IsValueType = True
                ' PlanStatusCode and PlanTypeCode are the only required coded properties; Appeal,
                ' AssetTypeCode, Campaign, Fund and PayoutFrequencyCode are optional.
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("Type", "PLAN_STATUS", False))
            End With
            s.Add(cpi)
            
            cpi = New CodePropertyInfo()
            With cpi
                .LookupType = LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "PlanTypeCode"
                .ColumnName = "PLAN_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Plan Type"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("Subsystem", "FND", False))
                .Parameters.Add(New  Milerel.API.Core.CodeParameter("Type", "PLAN_TYPE", False))
            End With
            s.Add(cpi)
            
            ' The schema is registered only after every property has been added. An exception
            ' earlier in the method, such as in a cached-parameter lookup, leaves Me.Schemas
            ' without this schema.
            Me.Schemas.Add(s)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Returns the property descriptors of the resolved item type without needing an instance,
        ''' which suits binding a grid to an empty list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The item type is resolved through GetAPITypeForInterface, the same way
            ' InitializeClass fills _ItemType.
            Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingPlannedGiving))
            ' FlattenHierarchy lets GetMethod find a public Shared PropertyDescriptors declared on
            ' a base class of t. If t has more than one public static overload with that name,
            ' GetMethod raises AmbiguousMatchException.
            Dim method As system.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' When t exposes no such method, the descriptors come from the standard
                ' TypeDescriptor view of t.
                Return System.ComponentModel.TypeDescriptor.GetProperties(t)
            Else
                ' Invoke is given no target and no arguments, so the method found must be Shared
                ' and take no parameters; otherwise Invoke raises TargetParameterCountException.
                ' DirectCast fails if it returns another type, and a Nothing result is passed
                ' straight through.
                Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace

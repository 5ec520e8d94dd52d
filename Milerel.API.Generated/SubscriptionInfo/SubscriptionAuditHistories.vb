' Holds a typed list of subscription audit history records on top of BusinessObjectCollection, and
' rewraps base-class calls so callers get SubscriptionAuditHistory and SubscriptionAuditHistories
' back instead of base types. InitializeClass records the declared list and element types and
' their resolved counterparts. InitializeSchema describes the SUB_AUDIT_HISTORY table column by
' column. It relies on _List from InitializeClass unless a full name is passed in. Loading goes
' through Fill, which rebuilds the shared Filter from four key values before calling the
' parameterless base Fill. Find and FindAll search the result of Expand rather than only the items
' already held.
Imports System
Imports System.ComponentModel
Imports System.Linq
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Imports Milerel.Common.Core


Namespace SubscriptionInfo

    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below, and the Bindable and
    ''' ListBindable attributes expose the collection to component-model data binding.
    ''' </summary>
    <Serializable()>
    <Description("SubscriptionAuditHistories")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class SubscriptionAuditHistories
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance; in this class it is only used for debug tracing
        ''' when methods are entered or left.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching BusinessObjectCollection
        ''' constructor and adds no setup of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit values to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection under a name and attached to a parent business object, both
        ''' handled by the base.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.new(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, needed so a Serializable collection can be rebuilt from
        ''' SerializationInfo; restoring state is left to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the class-level identity the base class works with: a default name, the namespace,
        ''' the declared collection and element types, and the types resolved for them through
        ''' [Global].App.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' The name is only defaulted when it is still empty, so a name already assigned before
            ' this runs is kept.
            If Me.Name.Length = 0 Then Me.Name = "SubscriptionAuditHistories" 'Name of class used during all processing
            Me.MilerelNamespace = NamespaceEnum.SubscriptionInfo

            ' _List also serves as the fallback schema name in InitializeSchema, so it must be set
            ' before that method runs without a full name.
            _List = GetType(SubscriptionAuditHistories)

            '---Define the type of the collection
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            '---Define the type of each element in the collection
            _Item = GetType(SubscriptionAuditHistory)
            'Note: This is not the type of the custom elements
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

        '---Get an existing element of the collection based on the item index of the collection
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionAuditHistory
            Get
                ' An out-of-range index returns Nothing instead of throwing; with Count = 3,
                ' indexes 0 to 2 return items while -1 or 3 return Nothing. And evaluates both
                ' comparisons, which is harmless here because neither has side effects.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' An element that is not a SubscriptionAuditHistory would make CType throw
                    ' InvalidCastException.
                    Return CType(MyBase.Item(nIndex), SubscriptionAuditHistory)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        '---Overloaded:
        Public Shadows Function Find(ByVal Match As Predicate(Of SubscriptionAuditHistory)) As SubscriptionAuditHistory

            ' Returns the first element of the expanded collection, in order, that the predicate
            ' accepts, or Nothing when none match or the expanded collection is empty.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionAuditHistory))")

            ' A missing predicate is rejected before any expansion work is done.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over the result of Expand on every call, not only over the elements
            ' currently in this list.
            Dim x = Expand()
            ' Select and Where are lazy, so FirstOrDefault stops at the first match and the
            ' predicate is not called on later elements.
            Return x.Select(Function(obj)
                                Return CType(obj, SubscriptionAuditHistory)
                            End Function).Where(Function(obj)
                                                    Return Match(obj)
                                                End Function).FirstOrDefault()
        End Function

        '---Overloaded:
        Public Shadows Function FindAll(ByVal Match As Predicate(Of SubscriptionAuditHistory)) As List(Of SubscriptionAuditHistory)

            ' Returns a new List holding every matching element, which is empty rather than
            ' Nothing when nothing matches.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionAuditHistory))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' As in Find, the search covers the result of Expand rather than only the current
            ' contents.
            Dim x = Expand()
            ' ToList forces the cast and the predicate to run on every expanded element, so an
            ' element of another type throws here.
            Return x.Select(Function(obj)
                                Return CType(obj, SubscriptionAuditHistory)
                            End Function).Where(Function(obj)
                                                    Return Match(obj)
                                                End Function).ToList()
        End Function

        '---Overloaded:
        Public Shadows Function Expand() As SubscriptionAuditHistories

            ' Shadows hides the base Expand so callers get the typed collection; the cast needs
            ' the base result to be a SubscriptionAuditHistories or a derived type, or it throws
            ' InvalidCastException.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            Return CType(MyBase.Expand(), SubscriptionAuditHistories)
        End Function

        '---Overloaded:
        Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionAuditHistories

            ' Same typed wrapper for the overload that takes a filter; how the filter is applied
            ' is decided by the base.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Return CType(MyBase.Expand(newFilter), SubscriptionAuditHistories)
        End Function

        '---Overloaded:
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionAuditHistories

            ' The append flag is passed through unchanged; its effect is decided by the base
            ' Expand.
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return CType(MyBase.Expand(newFilter, append), SubscriptionAuditHistories)
        End Function


        '---Overloaded:
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal ParentProduct As String, ByVal StatementDate As Date)

            ' Loads records by the four values that InitializeSchema marks with KeyPosition 1 to
            ' 4, in the same order: organization, organization unit, parent product and statement
            ' date.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ParentProduct As String,ByVal StatementDate As Date)")

            ' Reset comes first so criteria from an earlier Fill or filter do not pile up with the
            ' new ones.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("ParentProduct", ParentProduct)
            ' CStr formats the Date with the current thread culture, so the string the filter
            ' receives depends on that culture.
            Me.Filter.Add("StatementDate", CStr(StatementDate))

            ' The parameterless base Fill loads using the Filter just built on this instance.
            Fill()
        End Sub

        '---Overloaded: Add a new element in the collection: In this implementation, an existing Item is being added to the existing list
        Public Overridable Overloads Function Add(ByVal Item As SubscriptionAuditHistory) As Integer

            ' Appends an existing element directly and returns its index; going from 4 items to 5
            ' returns 5 - 1 = 4.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionAuditHistory)")

            ' Calling Add through the List(Of BusinessObject) view skips the base collection's own
            ' Add overloads, so the item is stored as given with no extra handling.
            DirectCast(Me, List(Of BusinessObject)).Add(Item)

            ' Count - 1 is only the new item's index because the add above always appends at the
            ' end.
            Return Me.Count - 1

        End Function

        '---Overloaded: Add a new element in the collection: In this implementation an entirely new list element is being created and added to the collection
        Public Overridable Overloads Function Add() As SubscriptionAuditHistory

            ' The base creates the new element, and the cast requires that element to be a
            ' SubscriptionAuditHistory.
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            Return CType(MyBase.Add(), SubscriptionAuditHistory)

        End Function

        '---Remove an existing Item from the collection
        Public Overridable Overloads Sub Remove(ByVal Item As SubscriptionAuditHistory)

            ' Removal is delegated to the base, which decides what happens when the item is not in
            ' the collection.
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditHistory)")

            MyBase.remove(Item)

        End Sub

        ''' <summary>
        ''' Builds one Schema for the backing table, adds a property description for each column,
        ''' and registers it in Schemas. Empty or omitted arguments fall back to defaults for the
        ''' schema name and caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As Schema

            objSchema = New Schema

            ' IsNullOrEmpty treats Nothing and an empty string alike, so either one selects the
            ' default name.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' The default name comes from _List, which is Nothing if InitializeClass has not
                ' run yet.
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Subscription Audit History"
            End If

            ' Ties the schema to the SUB_AUDIT_HISTORY table and turns on the primary search
            ' group.
            objSchema.TableName = "SUB_AUDIT_HISTORY"
            objSchema.UsePrimarySearchGroup = True

            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Every property description maps a property Name to a ColumnName. String columns
            ' carry MinLength 0 and a MaxLength, which is 20 here.
            Dim addedBy_PropertyInfo = New StringValuePropertyInfo() With
                      {
                        .Name = "AddedBy",
                        .ColumnName = "ADDOPER",
                        .Type = GetType(String),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Added by",
                        .IsValueType = True,
                        .IsRequired = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "USER_ID",
                        .AccessModifier = AccessModifiers.Public,
                        .MinLength = 0,
                        .MaxLength = 20
                        }
            objSchema.Add(addedBy_PropertyInfo)
            ' Date columns set no length or range limits, only the datetime type reference.
            Dim addedOn_PropertyInfo = New DateValuePropertyInfo() With
                      {
                        .Name = "AddedOn",
                        .ColumnName = "ADDDATE",
                        .Type = GetType(Date),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Added on",
                        .IsValueType = True,
                        .IsRequired = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "datetime",
                        .AccessModifier = AccessModifiers.Public
                        }
            objSchema.Add(addedOn_PropertyInfo)
            ' The bounds allow ten integer digits and two decimal places, so 9999999999.99 is
            ' accepted while 10000000000 is out of range.
            Dim averageAnnualPrice_PropertyInfo = New DecimalValuePropertyInfo() With
                      {
                        .Name = "AverageAnnualPrice",
                        .ColumnName = "AVERAGE_ANNUAL_PRICE",
                        .Type = GetType(Decimal),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Average Annual Price",
                        .IsValueType = True,
                        .IsRequired = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "PRICE",
                        .AccessModifier = AccessModifiers.Public,
                        .MinValue = -9999999999.99D,
                        .MaxValue = 9999999999.99D
                        }
            objSchema.Add(averageAnnualPrice_PropertyInfo)
            ' ChangedBy and ChangedOn leave IsRequired unset, unlike AddedBy and AddedOn, so a
            ' record does not have to carry modification details.
            Dim changedBy_PropertyInfo = New StringValuePropertyInfo() With
                      {
                        .Name = "ChangedBy",
                        .ColumnName = "MODOPER",
                        .Type = GetType(String),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Modified by",
                        .IsValueType = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "USER_ID",
                        .AccessModifier = AccessModifiers.Public,
                        .MinLength = 0,
                        .MaxLength = 20
                        }
            objSchema.Add(changedBy_PropertyInfo)
            Dim changedOn_PropertyInfo = New DateValuePropertyInfo() With
                      {
                        .Name = "ChangedOn",
                        .ColumnName = "MODDATE",
                        .Type = GetType(Date),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Modified on",
                        .IsValueType = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "datetime",
                        .AccessModifier = AccessModifiers.Public
                        }
            objSchema.Add(changedOn_PropertyInfo)
            ' The year is held as a Decimal but limited to 1900 through 9999, so 1899 falls
            ' outside the range.
            Dim circulationClaimYear_PropertyInfo = New DecimalValuePropertyInfo() With
                      {
                        .Name = "CirculationClaimYear",
                        .ColumnName = "CIRCULATION_CLAIM_YEAR",
                        .Type = GetType(Decimal),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Circulation Claim Year",
                        .IsValueType = True,
                        .IsRequired = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "numeric",
                        .AccessModifier = AccessModifiers.Public,
                        .MinValue = 1900D,
                        .MaxValue = 9999D
                        }
            objSchema.Add(circulationClaimYear_PropertyInfo)
            ' Concurrency ID is the only property here with a DefaultValue, 0, and is limited to
            ' twelve digits either side of zero.
            Dim concurrencyId_PropertyInfo = New LongValuePropertyInfo() With
                      {
                        .Name = "ConcurrencyId",
                        .ColumnName = "CONCURRENCY_ID",
                        .Type = GetType(Long),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Concurrency ID",
                        .IsValueType = True,
                        .IsRequired = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "CONCURRENCY_ID",
                        .AccessModifier = AccessModifiers.Public,
                        .DefaultValue = 0,
                        .MinValue = -999999999999L,
                        .MaxValue = 999999999999L
                        }
            objSchema.Add(concurrencyId_PropertyInfo)
            ' KeyPosition 1 starts the composite key that Fill filters on; positions 2 to 4 follow
            ' on the organization unit, parent product and statement date.
            Dim organizationId_PropertyInfo = New StringValuePropertyInfo() With
                      {
                        .Name = "OrganizationId",
                        .ColumnName = "ORG_ID",
                        .Type = GetType(String),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Organization",
                        .IsValueType = True,
                        .IsRequired = True,
                        .KeyPosition = 1,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "ORG",
                        .AccessModifier = AccessModifiers.Public,
                        .MinLength = 0,
                        .MaxLength = 8
                        }
            objSchema.Add(organizationId_PropertyInfo)
            ' Second key part; it shares the ORG type reference and the 8-character limit with the
            ' organization.
            Dim organizationUnitId_PropertyInfo = New StringValuePropertyInfo() With
                      {
                        .Name = "OrganizationUnitId",
                        .ColumnName = "ORG_UNIT_ID",
                        .Type = GetType(String),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Org Unit",
                        .IsValueType = True,
                        .IsRequired = True,
                        .KeyPosition = 2,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "ORG",
                        .AccessModifier = AccessModifiers.Public,
                        .MinLength = 0,
                        .MaxLength = 8
                        }
            objSchema.Add(organizationUnitId_PropertyInfo)
            ' Third key part, allowing up to 24 characters.
            Dim parentProduct_PropertyInfo = New StringValuePropertyInfo() With
                      {
                        .Name = "ParentProduct",
                        .ColumnName = "PARENT_PRODUCT",
                        .Type = GetType(String),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Parent Product",
                        .IsValueType = True,
                        .IsRequired = True,
                        .KeyPosition = 3,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "PRODUCT_CODE",
                        .AccessModifier = AccessModifiers.Public,
                        .MinLength = 0,
                        .MaxLength = 24
                        }
            objSchema.Add(parentProduct_PropertyInfo)
            ' PostExpire, QualifiedNonPaid and QualifiedPaid share whole-number bounds of ten
            ' digits either side of zero, with no decimal places in the limits, unlike the price
            ' column.
            Dim postExpire_PropertyInfo = New DecimalValuePropertyInfo() With
                      {
                        .Name = "PostExpire",
                        .ColumnName = "POST_EXPIRE",
                        .Type = GetType(Decimal),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Post Expire",
                        .IsValueType = True,
                        .IsRequired = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "numeric",
                        .AccessModifier = AccessModifiers.Public,
                        .MinValue = -9999999999D,
                        .MaxValue = 9999999999D
                        }
            objSchema.Add(postExpire_PropertyInfo)
            Dim qualifiedNonPaid_PropertyInfo = New DecimalValuePropertyInfo() With
                      {
                        .Name = "QualifiedNonPaid",
                        .ColumnName = "QUALIFIED_NON_PAID",
                        .Type = GetType(Decimal),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Qualified Non Paid",
                        .IsValueType = True,
                        .IsRequired = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "numeric",
                        .AccessModifier = AccessModifiers.Public,
                        .MinValue = -9999999999D,
                        .MaxValue = 9999999999D
                        }
            objSchema.Add(qualifiedNonPaid_PropertyInfo)
            Dim qualifiedPaid_PropertyInfo = New DecimalValuePropertyInfo() With
                      {
                        .Name = "QualifiedPaid",
                        .ColumnName = "QUALIFIED_PAID",
                        .Type = GetType(Decimal),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Qualified Paid",
                        .IsValueType = True,
                        .IsRequired = True,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "numeric",
                        .AccessModifier = AccessModifiers.Public,
                        .MinValue = -9999999999D,
                        .MaxValue = 9999999999D
                        }
            objSchema.Add(qualifiedPaid_PropertyInfo)
            ' Fourth and last key part, the same date that Fill adds to the filter as a string.
            Dim statementDate_PropertyInfo = New DateValuePropertyInfo() With
                      {
                        .Name = "StatementDate",
                        .ColumnName = "STATEMENT_DATE",
                        .Type = GetType(Date),
                        .PropertyType = PropertyTypeEnum.Value,
                        .Caption = "Statement Date",
                        .IsValueType = True,
                        .IsRequired = True,
                        .KeyPosition = 4,
                        .IsNumberGeneratedUpfront = False,
                        .Unicode = False,
                        .TypeRef = "datetime",
                        .AccessModifier = AccessModifiers.Public
                        }
            objSchema.Add(statementDate_PropertyInfo)

            ' The schema is only registered once all of its properties have been added.
            Me.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

        ''' <summary>
        ''' Returns property metadata for the element type rather than the collection. It prefers a
        ''' public static PropertyDescriptors method on the resolved element type and otherwise
        ''' falls back to TypeDescriptor.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim classType As System.Type = [Global].App.GetAPITypeForInterface(GetType(SubscriptionInfo.SubscriptionAuditHistory))
            ' FlattenHierarchy lets the lookup find a static PropertyDescriptors inherited from a
            ' base class. GetMethod by name alone throws AmbiguousMatchException if more than one
            ' such overload matches.
            Dim mi As System.Reflection.MethodInfo = classType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)

            If mi Is Nothing Then
                ' With no such method, the descriptors come from the component model's own
                ' reflection over the resolved type.
                Return TypeDescriptor.GetProperties(classType)
            Else
                ' The method is static, so it is invoked with no target and no arguments, and its
                ' result is cast to the descriptor collection.
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If

        End Function
    End Class
End Namespace

' Defines a strongly typed collection of subscription audit region detail records that sits on the
' shared business-object collection base and keeps that base's loading, expanding and editing
' behaviour. InitializeClass names the collection and resolves the concrete list and item types
' through App. InitializeSchema maps the records to the SUB_AUDIT_REGION_DETAIL table, with a
' four-part key of agency, region, country and state codes. Fill sets a filter on those same four
' codes before loading. Find and FindAll expand the collection before they test any item, and
' PropertyDescriptors supplies item metadata for data binding.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace SubscriptionInfo
<Serializable()> _
<System.ComponentModel.Description("SubscriptionAuditRegionDetails")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class SubscriptionAuditRegionDetails
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' Shared by every instance, so there is one logger for the class rather than one per
    ''' collection.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    #Region " Constructors "
    ''' <summary>
    ''' Each constructor only forwards to the matching base constructor; any setup beyond that
    ''' happens in the base and the overridden Initialize methods.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates the collection for the given user, organization and organization unit.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Creates the collection as a named child of ParentObject; the parent is passed ByRef, exactly
    ''' as the base signature takes it.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByRef ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Restores the collection from serialized data, which the Serializable attribute on the class
    ''' relies on.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    #End Region

    #Region " Public Methods "
    ''' <exclude />
    Protected Overrides Sub InitializeClass()
        ' Assigns the list and item types that other members read later; InitializeSchema uses
        ' _List.FullName when no schema name is passed in.
        _logger.Debug("Entering InitializeClass()")
        'Gives a good default for this object's Name 
        If Me.Name.Length = 0 Then Me.Name = "SubscriptionAuditRegionDetails"

        ' Ties the collection to the SubscriptionInfo namespace value.
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo
        _List = GetType(SubscriptionAuditRegionDetails)
        ' The concrete types come from App.GetAPITypeForInterface rather than from the declared
        ' types directly, so the runtime may supply a different implementing type.
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(SubscriptionAuditRegionDetail)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Shadows the base indexer so callers get the item type without a cast. An index outside the
    ''' range returns Nothing instead of throwing: with Count = 3, indexes 0 to 2 return items,
    ''' while 3 or -1 return Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionAuditRegionDetail
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), SubscriptionAuditRegionDetail)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first expanded item that satisfies Match, or Nothing if none does. Items are
    ''' tested in collection order, and the search stops at the first hit.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of SubscriptionAuditRegionDetail)) As SubscriptionAuditRegionDetail
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionAuditRegionDetail))")
        ' Checked before Expand runs, so a missing predicate fails fast without loading anything.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' The search runs over the expanded collection rather than over Me.
        Dim oList As SubscriptionAuditRegionDetails = Expand()
        Return oList.Select(Of SubscriptionAuditRegionDetail) _
            ( _
            Function(obj As BusinessObject) CType(obj, SubscriptionAuditRegionDetail) _
            ).Where _
            ( _
                Function(obj As SubscriptionAuditRegionDetail) Match.Invoke(obj) _
            ) _
            .FirstOrDefault()
    End Function

    ''' <summary>
    ''' Same pipeline as Find, but it collects every match into a new List. That list is empty, not
    ''' Nothing, when nothing matches.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of SubscriptionAuditRegionDetail)) As List(Of SubscriptionAuditRegionDetail)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionAuditRegionDetail))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim oList As SubscriptionAuditRegionDetails = Expand()
        Return oList.Select(Of SubscriptionAuditRegionDetail) _
            ( _
            Function(obj As BusinessObject) CType(obj, SubscriptionAuditRegionDetail) _
            ).Where _
            ( _
                Function(obj As SubscriptionAuditRegionDetail) Match.Invoke(obj) _
            ) _
            .ToList()
    End Function

    ''' <summary>
    ''' Each Expand overload logs its call and forwards to the base, returning the result typed as
    ''' this collection so Find and FindAll can chain on it.
    ''' </summary>
    Public Shadows Function Expand() As SubscriptionAuditRegionDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionAuditRegionDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function
    
    ''' <summary>
    ''' The append flag is passed through unchanged; the base decides how it combines the results
    ''' with existing contents.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionAuditRegionDetails
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function
    
    ''' <summary>
    ''' Loads the records matching all four key codes. These are the same four columns that carry
    ''' KeyPosition 1 to 4 in the schema, so the filter names at most one key.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal AuditAgencyCode As String, ByVal AuditRegionCode As String, ByVal CountryCode As String, ByVal StateCode As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal AuditAgencyCode As String,ByVal AuditRegionCode As String,ByVal CountryCode As String,ByVal StateCode As String)")
        ' Reset clears any earlier criteria, so a previous filter cannot narrow or widen this
        ' load. It must run before the Add calls below.
        Filter.Reset()
        Filter.Add("AuditAgencyCode", AuditAgencyCode)
        Filter.Add("AuditRegionCode", AuditRegionCode)
        Filter.Add("CountryCode", CountryCode)
        Filter.Add("StateCode", StateCode)
        Me.Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 as the new item's index, which assumes the base appended it at the end.
    ''' For example, adding to a collection of 2 items gives Count 3 and returns 2.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As SubscriptionAuditRegionDetail) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionAuditRegionDetail)")
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Lets the base create and add a new item, and returns it typed as the detail.
    ''' </summary>
    Public Overridable Shadows Function Add() As SubscriptionAuditRegionDetail
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return MyBase.Add()
    End Function
    
    ''' <summary>
    ''' Shadows the base Remove only to take the typed item and log the call.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As SubscriptionAuditRegionDetail)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditRegionDetail)")
        MyBase.Remove(Item)
    End Sub
    #End Region
    
    #Region " Protected Methods "
    ''' <exclude />
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        ' Builds a single schema that maps item properties to table columns and registers it only
        ' once every property has been added.
        _logger.Debug("Entering InitializeSchema")

        Dim oSch As Schema = New Schema()
        ' A caller-supplied name wins; otherwise the list type's full name is used.
        If Not String.IsNullOrEmpty(strFullName) Then
            oSch.Name = strFullName
        Else
            oSch.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            oSch.ItemCaption = strItemCaption
        Else

            oSch.ItemCaption = "Subscription Audit Region Detail"
        End If
        ' The records are read from and written to this table directly, as the Table object type
        ' below declares.
        oSch.TableName = "SUB_AUDIT_REGION_DETAIL"
        oSch.UsePrimarySearchGroup = True

        oSch.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        ' Added by and Added on are required, while the Modified pair below is not.
        Dim AddedByPI As StringValuePropertyInfo = New StringValuePropertyInfo()
        With AddedByPI
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = true
            .IsRequired = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Twenty characters matches the limit on the other USER_ID column, ChangedBy.
            .MaxLength = 20
        End With
        oSch.Add(AddedByPI)
        Dim AddedOnPI As DateValuePropertyInfo = New DateValuePropertyInfo()
        With AddedOnPI
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = true
            .IsRequired = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSch.Add(AddedOnPI)
        Dim AuditRegionCodePI As StringValuePropertyInfo = New StringValuePropertyInfo()
        With AuditRegionCodePI
            .Name = "AuditRegionCode"
            .ColumnName = "AUDIT_REGION_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Audit Region"
            .IsValueType = true
            .IsRequired = true
            ' Second part of the composite key. Agency is 1, country is 3 and state is 4.
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        oSch.Add(AuditRegionCodePI)
        Dim ChangedByPI As StringValuePropertyInfo = New StringValuePropertyInfo()
        With ChangedByPI
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        oSch.Add(ChangedByPI)
        Dim ChangedOnPI As DateValuePropertyInfo = New DateValuePropertyInfo()
        With ChangedOnPI
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        oSch.Add(ChangedOnPI)
        ' A Long column with a default of 0 and a range of plus or minus 999999999999 (twelve
        ' nines).
        Dim ConcurrencyIdPI As LongValuePropertyInfo = New LongValuePropertyInfo()
        With ConcurrencyIdPI
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = true
            .IsRequired = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        oSch.Add(ConcurrencyIdPI)
        Dim DescriptionPI As StringValuePropertyInfo = New StringValuePropertyInfo()
        With DescriptionPI
            .Name = "Description"
            .ColumnName = "DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = true
            .IsRequired = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' Description is required but may be empty, since its minimum length is 0; it may hold
            ' up to 50 characters.
            .MaxLength = 50
        End With
        oSch.Add(DescriptionPI)
        ' Bounded to -999 to 999, and the only property here marked for advanced search.
        Dim SortOrderPI As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
        With SortOrderPI
            .Name = "SortOrder"
            .ColumnName = "SORT_ORDER"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sort Order"
            .IsValueType = true
            .IsRequired = true
            .IsAvailableforAdvancedSearch = true
            .IsNumberGeneratedUpfront = false
            .Unicode = false
            .TypeRef = "SORT_ORDER"
            .AccessModifier = AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSch.Add(SortOrderPI)
        ' A code property whose values come from AppCodeLookup. The two literal parameters,
        ' Subsystem "SUB" and Type "AUDIT_AGENCY", narrow which codes that lookup offers.
        Dim AuditAgencyCodePI As CodePropertyInfo = New CodePropertyInfo()
        With AuditAgencyCodePI
            .LookupType = LookupEnums.LookupConfigType.Code
            .LookupName = "AppCodeLookup"
            .Name = "AuditAgencyCode"
            .ColumnName = "AUDIT_AGENCY_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Audit Agency"
            .IsValueType = true
            .IsRequired = true
            .KeyPosition = 1
            .Unicode = false
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "SUB", false))
            .Parameters.Add(New CodeParameter("Type", "AUDIT_AGENCY", false))
        End With
        oSch.Add(AuditAgencyCodePI)
        Dim CountryCodePI As CodePropertyInfo = New CodePropertyInfo()
        With CountryCodePI
            .LookupType = LookupEnums.LookupConfigType.Code
            .LookupName = "AppCountryLookup"
            .Name = "CountryCode"
            .ColumnName = "Country_Code"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Country"
            .IsValueType = true
            .IsRequired = true
            ' Country is resolved through AppCountryLookup with no extra parameters.
            .KeyPosition = 3
            .Unicode = false
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
        End With
        oSch.Add(CountryCodePI)
        Dim StateCodePI As CodePropertyInfo = New CodePropertyInfo()
        With StateCodePI
            .LookupType = LookupEnums.LookupConfigType.Code
            .LookupName = "AppStateLookup"
            .Name = "StateCode"
            .ColumnName = "State_Code"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "State"
            .IsValueType = true
            .IsRequired = true
            .KeyPosition = 4
            .Unicode = false
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            ' Unlike the agency parameters, whose values are literal strings, this parameter's
            ' value names the CountryCode property and its flag is true.
            .Parameters.Add(New CodeParameter("CountryCode", "CountryCode", true))
        End With
        oSch.Add(StateCodePI)
        ' Registered last, so the schema is complete before the collection can see it.
        Me.Schemas.Add(oSch)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Gives binding code the item properties without needing an instance. It finds the concrete
    ''' item type, then looks for a public static PropertyDescriptors method on it, including
    ''' inherited ones because of FlattenHierarchy.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(SubscriptionAuditRegionDetail))
        Dim m As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' With no such method, it falls back to the standard TypeDescriptor view of the concrete
        ' type.
        If m Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(t)
        Else
            ' The method is static, so it is invoked with no target and no arguments, and its
            ' result is returned as the descriptor collection.
            Return m.Invoke(Nothing, Nothing)
        End If
    End Function
    #End Region

    #Region "IEnumerable"

    #End Region
End Class

End Namespace

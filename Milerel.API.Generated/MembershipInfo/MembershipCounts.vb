' Keeps a typed collection of MembershipCount business objects stored in the MBR_COUNT table,
' built on BusinessObjectCollection. InitializeClass records the collection and item interface
' types and resolves their concrete types through [Global].App.GetAPITypeForInterface.
' InitializeSchema then builds one Schema that maps each property to its column, caption, length
' or numeric range, and a two-part key of ProductId then CountDate, and registers it with the
' base. Fill(ProductId, CountDate) loads rows by filtering on that key. Find and FindAll search
' the result of Expand, the typed Item, Add and Remove members cast to and from MembershipCount
' over the base list, and PropertyDescriptors asks the resolved item type for its binding
' properties.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace MembershipInfo
    ''' <summary>
    ''' Serializable goes with the constructor that takes SerializationInfo and StreamingContext,
    ''' which is the one used when a serialized instance is restored; the binding attributes let UI
    ''' lists bind to the collection.
    ''' </summary>
    <Serializable(), Description("MembershipCounts"), Bindable(True), ListBindable(True)> _
    Public Class MembershipCounts
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance; it only writes debug traces on entry to and exit
        ''' from the members below.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger  = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor; all setup happens in
        ''' InitializeClass and InitializeSchema.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit ids straight to the base, which owns
        ''' how they scope the collection.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.new(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of ParentObject; a name given here is not
        ''' replaced by the default in InitializeClass.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; removing it while keeping Serializable would leave the base
        ''' restore path with no matching constructor on this type.
        ''' </summary>
        Public Sub New(info As Runtime.Serialization.SerializationInfo, _
                       context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The default name is applied only when Name is still empty, so a caller-supplied name
        ''' survives. _List must be set here before InitializeSchema runs without a full name,
        ''' because the schema name then falls back to _List.FullName.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            IF(Me.Name.LEngth = 0) Then Me.Name = "MembershipCounts"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MembershipInfo
            _LIst = GetType(MembershipCounts)
            ' _ListType and _ItemType hold the concrete classes the application maps to these
            ' interface types, so a derived implementation can replace them without changing
            ' callers.
            _ListTYpe = [Global].App.GetAPITypeForInterface(_List)
            _Item = getTYpe(MembershipCount)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer to return a typed item. An out-of-range index returns Nothing
        ''' instead of throwing: with Count = 3, indexes 0 to 2 return items, while -1 or 3 return
        ''' Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As MembershipCount
            Get
                ' And evaluates both comparisons, which is harmless here because neither has side
                ' effects.
                if ((nIndex >= 0) And (nIndex < Me.Count)) Then
                    Return CType(MyBase.Item(nIndex), MembershipCount)
                else
                    return Nothing
                end if
            End Get
        End Property

        ''' <summary>
        ''' Returns the first match or Nothing when none match. The search runs over Me.Expand()
        ''' rather than only the items already held, and each element is cast to MembershipCount
        ''' before the predicate sees it.
        ''' </summary>
        Public Shadows Function Find(Match As Predicate(Of MembershipCount)) As MembershipCount
            _logger.Debug(MyBase.BusinessContext,"Executing Find(Match As Predicate(Of MembershipCount))")
            ' A null predicate is rejected up front so the failure names the argument instead of
            ' surfacing later inside the query.
            if (Match is Nothing) then throw new ArgumentNullException("Match")

            Return Me.Expand.Select(Function(obj) CType(obj, MembershipCount)).Where(
                                        Function(obj) Match(obj)).FirstOrDefault()

        End Function

        ''' <summary>
        ''' Same search as Find but collects every match into a new List; when nothing matches, the
        ''' result is an empty list, not Nothing.
        ''' </summary>
        Public Shadows Function FindAll(Match As Predicate(Of MembershipCount)) As List(Of MembershipCount)
            _logger.Debug(MyBase.BusinessContext,"Executing FindAll(Match As Predicate(Of MembershipCount))")
            if (Match is Nothing) then throw new ArgumentNullException("Match")

            Return Me.Expand.Select(Function(obj) CType(obj, MembershipCount)).Where(
                                        Function(obj) Match(obj)).ToList()

        End Function

        ''' <summary>
        ''' The three Expand overloads shadow the base versions only to return MembershipCounts;
        ''' each cast succeeds only when the base returns an instance of this type or a subclass.
        ''' </summary>
        Public Shadows Function Expand() As MembershipCounts
            _logger.Debug(MyBase.BusinessContext,"Executing Expand()")
            Return CType(MyBase.Expand(), MembershipCounts)
        End Function

        ''' <summary>
        ''' Passes newFilter through unchanged to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As MembershipCounts
            _logger.Debug(MyBase.BusinessContext,"Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), MembershipCounts)
        End Function

        ''' <summary>
        ''' The append flag goes to the base unchanged, so whether new results join or replace
        ''' existing items is decided there.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As MembershipCounts
            _logger.Debug(MyBase.BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            return CType(MyBase.Expand(newFilter, append),MembershipCounts)
        End Function

        ''' <summary>
        ''' Loads the counts for one product on one date. Reset comes first so criteria from an
        ''' earlier Fill do not pile up: without it, a second call would filter on two ProductId
        ''' values at once. The filter names must match the schema property Names, which are also
        ''' the two key parts.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ProductId As Long, CountDate As Date)
            _logger.Debug(MyBase.BusinessContext,"Executing Fill(ByVal ProductId As Long,ByVal CountDate As Date)")
            Me.Filter.Reset()
            ' Example: Fill(1001, CountDate) leaves the filter as ProductId = 1001 and CountDate =
            ' that date before the base Fill runs.
            Me.Filter.Add("ProductId", ProductId)
            Me.Filter.Add("CountDate", CountDate)
            me.Fill
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the base Add, which is the new item's index when the base
        ''' appends at the end: with 2 items already present, it returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(Item As MembershipCount) As Integer
            _logger.Debug(MyBase.BusinessContext,"Execuint Add(ByVal Item As MembershipInfo.MembershipCount)")
            MyBase.Add(Item)
            return MyBase.Count-1
        End Function

        ''' <summary>
        ''' Lets the base create and add a fresh item, then casts it, so the returned object is the
        ''' one now held in the list.
        ''' </summary>
        Public Overridable Shadows Function Add() As MembershipCount
            _logger.Debug(MyBase.BusinessContext,"Executing Add()")
            Return CType(MyBase.Add(),MembershipCount)
        End Function

        ''' <summary>
        ''' Typed wrapper over the base Remove, so callers can only pass a MembershipCount.
        ''' </summary>
        Public Overridable Sub Remove(Item As MembershipCount)
            _logger.Debug(MyBase.BusinessContext,"Executing Remove(ByVal Item As MembershipInfo.MembershipCount)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Both arguments are optional overrides; a null or empty value falls back to
        ''' _List.FullName for the name and "Membership Count" for the caption. Every property below
        ''' is added to one Schema, and that Schema is registered with the base only at the end.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", _
                                                 Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim Schema As New Schema()

            'Set the schema name and item caption.
            IF (Not String.IsNullOrEmpty(strFullName)) Then
                Schema.Name = strFullName
            Else
                Schema.Name = _List.FullName
            End IF

            IF (Not String.IsNullOrEmpty(strItemCaption)) Then
                Schema.ItemCaption = strItemCaption
            Else
                Schema.ItemCaption = "Membership Count"
            End IF

            ' The schema targets a plain table; Name is the property name used by Filter and Find,
            ' while ColumnName is the database column it maps to.
            Schema.TableName = "MBR_COUNT"
            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' The count columns of type COUNT_LARGE allow -9999999999 to 9999999999; the L suffix
            ' is needed because 9999999999 is above the Integer limit of 2,147,483,647.
            Dim purActiveCount As New LongValuePropertyInfo()
            WITH purActiveCount
                .Name = "ActiveCount"
                .ColumnName = "ACTIVE_COUNT"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Active Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999L
                .MaxValue = 9999999999L
            End With
            Schema.Add(purActiveCount)

            ' AddedBy and ChangedBy share the USER_ID type and a 20 character limit, but only
            ' AddedBy is marked required.
            Dim purAddedBy As New StringValuePropertyInfo()
            WITH purAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            Schema.Add(purAddedBy)

            ' AddedOn and ChangedOn are plain datetime values with no range or key role.
            Dim purAddedOn As New DateValuePropertyInfo()
            WITH purAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(purAddedOn)

            Dim purCancelledCount As New LongValuePropertyInfo()
            WITH purCancelledCount
                .Name = "CancelledCount"
                .ColumnName = "CANCELLED_COUNT"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Cancelled Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999L
                .MaxValue = 9999999999L
            End With
            Schema.Add(purCancelledCount)

            Dim purChangedBy As New StringValuePropertyInfo()
            WITH purChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            Schema.Add(purChangedBy)

            Dim purChangedOn As New DateValuePropertyInfo()
            WITH purChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(purChangedOn)

            ' ConcurrencyId is a non-negative long from 0 to 999999999999; nothing in this
            ' collection reads it directly.
            Dim purConcurrencyId As New LongValuePropertyInfo()
            WITH purConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            Schema.Add(purConcurrencyId)

            Dim purContinuingCount As New LongValuePropertyInfo()
            WITH purContinuingCount
                .Name = "ContinuingCount"
                .ColumnName = "CONTINUING_COUNT"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Continuing Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999L
                .MaxValue = 9999999999L
            End With
            Schema.Add(purContinuingCount)

            ' KeyPosition 2 makes CountDate the second key part after ProductId, which is why Fill
            ' filters on exactly these two properties.
            Dim purCountDate As New DateValuePropertyInfo()
            WITH purCountDate
                .Name = "CountDate"
                .ColumnName = "COUNT_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Count Date"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            Schema.Add(purCountDate)

            ' Description is one of the advanced-search properties and holds at most 50
            ' characters.
            Dim purDescription As New StringValuePropertyInfo()
            WITH purDescription
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Description"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 50
            End With
            Schema.Add(purDescription)

            ' Level1, Level2 and Level3 share the MBR_LEVEL type and a 12 character limit, and
            ' none of them is required.
            Dim purLevel1 As New StringValuePropertyInfo()
            WITH purLevel1
                .Name = "Level1"
                .ColumnName = "LEVEL1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Level 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 12
            End With
            Schema.Add(purLevel1)

            Dim purLevel2 As New StringValuePropertyInfo()
            WITH purLevel2
                .Name = "Level2"
                .ColumnName = "LEVEL2"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Level 2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 12
            End With
            Schema.Add(purLevel2)

            Dim purLevel3 As New StringValuePropertyInfo()
            WITH purLevel3
                .Name = "Level3"
                .ColumnName = "LEVEL3"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Level 3"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 12
            End With
            Schema.Add(purLevel3)

            Dim purNewCount As New LongValuePropertyInfo()
            WITH purNewCount
                .Name = "NewCount"
                .ColumnName = "NEW_COUNT"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="New Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999L
                .MaxValue = 9999999999L
            End With
            Schema.Add(purNewCount)

            ' OrganizationId and OrganizationUnitId are required, searchable and 8 characters
            ' long. Their Names are referenced by the MemberGroup lookup parameters, so renaming
            ' either would break that lookup binding.
            Dim purOrganizationId As New StringValuePropertyInfo()
            WITH purOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Organization"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            Schema.Add(purOrganizationId)

            Dim purOrganizationUnitId As New StringValuePropertyInfo()
            WITH purOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            Schema.Add(purOrganizationUnitId)

            ' ParentProduct and ProductCode share the PRODUCT_CODE type, are both required, and
            ' allow 24 characters.
            Dim purParentProduct As New StringValuePropertyInfo()
            WITH purParentProduct
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Parent Product"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            Schema.Add(purParentProduct)

            Dim purProductCode As New StringValuePropertyInfo()
            WITH purProductCode
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Product Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With
            Schema.Add(purProductCode)

            ' KeyPosition 1 makes ProductId the leading key part; its range, 0 to 999999999999,
            ' needs the L suffix for the same reason as the count limits.
            Dim purProductId As New LongValuePropertyInfo()
            WITH purProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Product ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            Schema.Add(purProductId)

            Dim purProformaCount As New LongValuePropertyInfo()
            WITH purProformaCount
                .Name = "ProformaCount"
                .ColumnName = "PROFORMA_COUNT"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Proforma Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999L
                .MaxValue = 9999999999L
            End With
            Schema.Add(purProformaCount)

            Dim purRenewedCount As New LongValuePropertyInfo()
            WITH purRenewedCount
                .Name = "RenewedCount"
                .ColumnName = "RENEWED_COUNT"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Renewed Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999999L
                .MaxValue = 9999999999L
            End With
            Schema.Add(purRenewedCount)

            Dim purSubgroupMasterCustomer As New StringValuePropertyInfo()
            WITH purSubgroupMasterCustomer
                .Name = "SubgroupMasterCustomer"
                .ColumnName = "SUBGROUP_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Sub-Group ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The length limit is read from the cached application parameter
                ' CUSTOMER_ID_LENGTH under CUS each time the schema is built, using a new
                ' BusinessContext. If the cached value is not numeric, CType throws and schema
                ' setup stops before the schema is registered.
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            Schema.Add(purSubgroupMasterCustomer)

            ' SubgroupSubCustomer is an Integer property, so its limits of -999 to 999 need no L
            ' suffix.
            Dim purSubgroupSubCustomer As New IntegerValuePropertyInfo()
            WITH purSubgroupSubCustomer
                .Name = "SubgroupSubCustomer"
                .ColumnName = "SUBGROUP_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            Schema.Add(purSubgroupSubCustomer)

            ' TransferredInCount uses the same COUNT_LARGE type as the other counts but a narrower
            ' range of -9999999 to 9999999.
            Dim purTransferredInCount As New LongValuePropertyInfo()
            WITH purTransferredInCount
                .Name = "TransferredInCount"
                .ColumnName = "TRANSFERRED_IN_COUNT"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Transferred In Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -9999999L
                .MaxValue = 9999999L
            End With
            Schema.Add(purTransferredInCount)

            ' TransferredOutCount is narrower still, at -999999 to 999999, although its type
            ' reference is also COUNT_LARGE.
            Dim purTransferredOutCount As New LongValuePropertyInfo()
            WITH purTransferredOutCount
                .Name = "TransferredOutCount"
                .ColumnName = "TRANSFERRED_OUT_COUNT"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption="Transferred Out Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = FALSE
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999L
                .MaxValue = 999999L
            End With
            Schema.Add(purTransferredOutCount)

            ' MemberGroup is a code property whose allowed values come from the general lookup
            ' MemberGroupLookUp. The two parameters bind the lookup columns ORG_ID and ORG_UNIT_ID
            ' to this row's OrganizationId and OrganizationUnitId, so the valid codes depend on
            ' those two values.
            Dim purMemberGroup As New CodePropertyInfo()
            WITH purMemberGroup
                .LookupType = LookupEnums.LookupConfigType.General
                .LookupName = "MemberGroupLookUp"
                .Name = "MemberGroup"
                .ColumnName = "MEMBER_GROUP"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Member Group"
                .IsValueType = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = FALSE
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(new CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(new CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
            End With
            Schema.Add(purMemberGroup)

            ' Registration is the last step, so the base never sees a partly built schema.
            MyBase.Schemas.Add(Schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the concrete class mapped to MembershipCount, then looks for a public static
        ''' PropertyDescriptors method on it, including one inherited from a base class through
        ''' FlattenHierarchy. If one is found, it is invoked with no instance and no arguments;
        ''' otherwise the standard TypeDescriptor properties of that class are returned.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim ObjectType as Type = [Global].App.GetAPITypeForInterface(GetType(MembershipCount))
            Dim MethodInfo as Reflection.MethodInfo = ObjectType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static OR Reflection.BindingFlags.Public OR Reflection.BindingFlags.FlattenHierarchy)
            If (MethodInfo is nothing)
                Return System.ComponentModel.TypeDescriptor.GetProperties(ObjectType)
            Else
                Return CType(MethodInfo.Invoke(Nothing, Nothing),System.ComponentModel.PropertyDescriptorCollection)
            End If

        End Function
    End Class
End Namespace

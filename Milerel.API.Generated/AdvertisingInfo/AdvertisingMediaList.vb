' Holds a typed collection of AdvertisingMedia business objects and describes how each one maps to
' the ADV_MEDIA table. InitializeClass records the list and item interface types and asks App for
' the concrete API types behind them. InitializeSchema then builds a Schema that gives each column
' its name, type, key position, length or value range, default, lookup parameters, and two
' relationships to product collections. Fill puts a three-part key filter on the list and loads
' through the base class. Find and FindAll search the list returned by Expand, and the other
' members shadow the base members so that callers get AdvertisingMedia and AdvertisingMediaList
' values without casting.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.API
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS
Imports TIMSS.Enumerations

Namespace AdvertisingInfo
    ''' <summary>
    ''' Because the class is marked Serializable, it also needs the constructor that takes
    ''' SerializationInfo and StreamingContext. Bindable and ListBindable let the collection serve
    ''' as a data-binding source.
    ''' </summary>
    <Serializable(), Description("AdvertisingMediaList"), Bindable(True), ListBindable(True)> Public Class AdvertisingMediaList
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance of the class. The members below use it only for
        ''' debug tracing when they are entered or exited.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' The parameterless constructor adds nothing of its own, so all setup comes from the base
        ''' class's default constructor.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit on to the base, which creates a
        ''' standalone list for that context.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates the list as a named child of an existing business object. The name given here is
        ''' kept by InitializeClass because that method only fills in an empty name.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Deserialization uses this constructor, and it hands the stored state straight to the
        ''' base so that the base can restore the collection.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "InitializeClass()"
        ''' <summary>
        ''' Sets the identity the base class needs: a default name, the namespace, and the interface
        ''' types for the list and its items together with the concrete types App resolves for them.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The name is replaced only when it is empty. A name passed to a constructor therefore
            ' stays in place, and any other list falls back to the literal class name.
            If Me.Name.Length = 0 Then
                Me.Name = "AdvertisingMediaList" ' Do NOT localize text.
            End If
            Me.MilerelNamespace = Enumerations.NamespaceEnum.AdvertisingInfo
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold the
            ' concrete types App returns for them. When InitializeSchema gets no name, it reads
            ' _List.FullName, so _List has to be set before that path runs.
            Me._List = GetType(AdvertisingInfo.AdvertisingMediaList)
            _ListType = App.GetAPITypeForInterface(_List)
            Me._Item = GetType(AdvertisingInfo.AdvertisingMedia)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region "Item()"
        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2 returns
        ''' the third item, while index 3 or -1 returns Nothing. The non-short-circuit And evaluates
        ''' both comparisons, which costs nothing here.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingMedia
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The base item is cast to AdvertisingMedia, so anything stored in the base
                    ' list under another type would throw InvalidCastException here.
                    Return CType(MyBase.Item(nIndex), AdvertisingInfo.AdvertisingMedia)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Find()"
        ''' <summary>
        ''' Returns the first item, in list order, that the predicate accepts, or Nothing if no item
        ''' matches or the list is empty. A null predicate is rejected before any expansion happens.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of AdvertisingInfo.AdvertisingMedia)) As AdvertisingInfo.AdvertisingMedia
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingMedia))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the list that Expand returns, not over the items currently held
            ' in Me, so its scope is whatever the base Expand produces.
            Dim tempList As AdvertisingInfo.AdvertisingMediaList = Me.Expand()
            ' Each element is cast to AdvertisingMedia and then tested with the predicate.
            ' FirstOrDefault stops at the first match, so the predicate is not called on items
            ' after it.
            Return tempList.Select(Of AdvertisingInfo.AdvertisingMedia)(Function(obj) CType(obj, AdvertisingInfo.AdvertisingMedia)).Where(Function(obj As AdvertisingInfo.AdvertisingMedia) Match(obj)).FirstOrDefault()
        End Function
#End Region

#Region "FindAll()"
        ''' <summary>
        ''' Returns every item the predicate accepts, in list order, as a new List. When nothing
        ''' matches, the result is an empty List, never Nothing. A null predicate throws
        ''' ArgumentNullException.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of AdvertisingInfo.AdvertisingMedia)) As List(Of AdvertisingInfo.AdvertisingMedia)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingMedia))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' FindAll expands the list exactly as Find does, so both methods search the same set
            ' of items.
            Dim tempList As AdvertisingInfo.AdvertisingMediaList = Me.Expand()
            ' ToList runs the whole query at once, so the predicate is applied to every expanded
            ' item before the method returns.
            Return tempList.Select(Of AdvertisingInfo.AdvertisingMedia)(Function(obj) CType(obj, AdvertisingInfo.AdvertisingMedia)).Where(Function(obj As AdvertisingInfo.AdvertisingMedia) Match(obj)).ToList()
        End Function
#End Region

#Region "Expand()"
        ''' <summary>
        ''' All three Expand overloads pass their call on to the base unchanged and cast the result
        ''' back to this list type. If the base returned any other list type, the CType would throw.
        ''' </summary>
        Public Shadows Function Expand() As AdvertisingInfo.AdvertisingMediaList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            Return CType(MyBase.Expand(), AdvertisingInfo.AdvertisingMediaList)
        End Function

        ''' <summary>
        ''' Passes the caller's filter on to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingInfo.AdvertisingMediaList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Return CType(MyBase.Expand(newFilter), AdvertisingInfo.AdvertisingMediaList)
        End Function

        ''' <summary>
        ''' Passes both the filter and the append flag on to the base unchanged. Whatever append
        ''' means is decided entirely by the base.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingInfo.AdvertisingMediaList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return CType(MyBase.Expand(newFilter, append), AdvertisingInfo.AdvertisingMediaList)
        End Function
#End Region

#Region "Fill()"
        ''' <summary>
        ''' Loads the items that match the three key columns. Filter.Reset runs first so that
        ''' criteria from an earlier Fill or Expand cannot narrow the new load. The parameterless
        ''' base Fill then reads from this Filter, so the three Add calls must come before it.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MediaCode As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MediaCode As String)")

            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("MediaCode", MediaCode)
            Me.Fill()
        End Sub
#End Region

#Region "Add()"
        ''' <summary>
        ''' Adds an existing item and returns Count - 1 as measured after the add. For example, if
        ''' the list holds two items, the call returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As AdvertisingInfo.AdvertisingMedia) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingMedia)")

            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then casts that item to AdvertisingMedia so the
        ''' caller can fill in its properties.
        ''' </summary>
        Public Overridable Shadows Function Add() As AdvertisingInfo.AdvertisingMedia
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            Return CType(MyBase.Add(), AdvertisingInfo.AdvertisingMedia)
        End Function
#End Region

#Region "Remove()"
        ''' <summary>
        ''' The cast to BusinessObject makes sure the base Remove overload is called, not this
        ''' shadowing method again.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As AdvertisingInfo.AdvertisingMedia)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingMedia)")

            MyBase.Remove(CType(Item, BusinessObject))
        End Sub
#End Region

#Region "InitializeSchema"

        ''' <summary>
        ''' Builds the one schema this list uses and registers it. Either optional argument, when
        ''' given, replaces the default schema name or item caption. Columns are added in a fixed
        ''' order: the three key columns, the data columns, the audit and concurrency columns, the
        ''' code lookups, and finally the two product relationships.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim newSchema As New Schema

            ' When no name is passed, the schema takes the full name of the list interface type
            ' set by InitializeClass.
            If String.IsNullOrEmpty(strFullName) = False Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = Me._List.FullName
            End If

            If String.IsNullOrEmpty(strItemCaption) = False Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Advertising Media" ' Do NOT localize text.
            End If

            ' Every property defined below maps to a column of the ADV_MEDIA table.
            newSchema.TableName = "ADV_MEDIA" ' Do NOT localize text.
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.BaseObject

            ' The same variable holds each string column in turn, and a fresh instance is created
            ' for every column before its settings are applied.
            Dim pi As StringValuePropertyInfo

            pi = New StringValuePropertyInfo

            With pi
                .Name = "OrganizationId" ' Do NOT localize text.
                .ColumnName = "ORG_ID" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id" ' Do NOT localize text.
                .IsValueType = True
                ' KeyPosition 1, 2 and 3 on OrganizationId, OrganizationUnitId and MediaCode form
                ' a three-part key. These are the same three fields that Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' The organization code allows at most 8 characters and is set to upper case.
                .MaxLength = 8
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            pi = New StringValuePropertyInfo

            With pi
                .Name = "OrganizationUnitId" ' Do NOT localize text.
                .ColumnName = "ORG_UNIT_ID" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id" ' Do NOT localize text.
                .IsValueType = True
                ' Second part of the key. It shares the ORG type reference and the 8-character
                ' upper-case rule with OrganizationId.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            pi = New StringValuePropertyInfo

            With pi
                .Name = "MediaCode" ' Do NOT localize text.
                .ColumnName = "MEDIA_CODE" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Media Code" ' Do NOT localize text.
                .IsValueType = True
                ' MediaCode is required and becomes read-only on update, so the third key part
                ' cannot change after a record has been saved.
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' A media code may be up to 24 characters and is set to upper case.
                .MaxLength = 24
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            Dim bpi As BooleanValuePropertyInfo

            bpi = New BooleanValuePropertyInfo

            ' ActiveFlag is a YES_NO boolean, and new records start as active because its default
            ' is True.
            With bpi
                .Name = "ActiveFlag" ' Do NOT localize text.
                .ColumnName = "ACTIVE_FLAG" ' Do NOT localize text.
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active Flag" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "YES_NO" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = True
            End With

            newSchema.Add(bpi)

            pi = New StringValuePropertyInfo

            With pi
                .Name = "Description" ' Do NOT localize text.
                .ColumnName = "DESCR" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 50
                ' The description allows at most 50 characters and, like the other text columns
                ' here, is set to upper case.
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            Dim lpi As LongValuePropertyInfo

            lpi = New LongValuePropertyInfo

            With lpi
                ' The linked product id is an Int64. The LinkedProductInfo relationship below
                ' copies it into ProductId to find the product.
                .Name = "LinkedProductId" ' Do NOT localize text.
                .ColumnName = "LINKED_PRODUCT_ID" ' Do NOT localize text.
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Linked Product Id" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "NUMERIC_ID" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The range is plus or minus 999999999999999999 (eighteen nines). That fits inside
                ' Int64, whose maximum is about 9.22 times 10 to the 18th.
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With

            newSchema.Add(lpi)

            pi = New StringValuePropertyInfo

            With pi
                .Name = "LinkedParentProduct" ' Do NOT localize text.
                .ColumnName = "LINKED_PARENT_PRODUCT" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Linked Parent Product" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_CODE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            pi = New StringValuePropertyInfo

            With pi
                .Name = "LinkedProductCode" ' Do NOT localize text.
                .ColumnName = "LINKED_PRODUCT_CODE" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Linked Product Code" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "PRODUCT_CODE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            pi = New StringValuePropertyInfo

            With pi
                .Name = "LinkedProductSubsystem" ' Do NOT localize text.
                .ColumnName = "LINKED_PRODUCT_SUBSYSTEM" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Linked Product Subsystem" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' The subsystem code allows at most 4 characters.
                .MaxLength = 4
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            Dim dpi As DateValuePropertyInfo

            dpi = New DateValuePropertyInfo

            With dpi
                ' This date has no default, and neither do the other due and close dates below it.
                .Name = "AvailableToInvoiceDate" ' Do NOT localize text.
                .ColumnName = "AVAILABLE_TO_INVOICE_DATE" ' Do NOT localize text.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available To Invoice Date" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "datetime" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With

            newSchema.Add(dpi)

            pi = New StringValuePropertyInfo

            With pi
                .Name = "PublisherMasterCustomerId" ' Do NOT localize text.
                .ColumnName = "PUBLISHER_MAST_CUST_ID" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Publisher Master Customer Id" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' The maximum length is read each time the schema is built. It comes from the
                ' cached application parameter CUSTOMER_ID_LENGTH under CUS, queried with a new
                ' BusinessContext. CInt throws if that parameter value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) ' Do NOT localize text.
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            Dim ipi As IntegerValuePropertyInfo

            ipi = New IntegerValuePropertyInfo

            With ipi
                .Name = "PublisherSubCustomerId" ' Do NOT localize text.
                .ColumnName = "PUBLISHER_SUB_CUST_ID" ' Do NOT localize text.
                .Type = GetType(Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Publisher Sub Customer Id" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "SUB_SEQUENCE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The sub customer id is an Int32 limited to the range 0 through 999.
                .MinValue = 0
                .MaxValue = 999
            End With

            newSchema.Add(ipi)

            pi = New StringValuePropertyInfo

            With pi
                ' AddedBy, AddedOn, ChangedBy and ChangedOn hold who created or last changed the
                ' row and when. The two user columns allow 20 upper-case characters each.
                .Name = "AddedBy" ' Do NOT localize text.
                .ColumnName = "ADDOPER" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            dpi = New DateValuePropertyInfo

            With dpi
                .Name = "AddedOn" ' Do NOT localize text.
                .ColumnName = "ADDDATE" ' Do NOT localize text.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "datetime" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' The default is the date part of the server time, taken when this schema is
                ' built. Records created later get that build date as their default, not the date
                ' on which they were added.
                .DefaultValue = App.ServerDateTime.Date
            End With

            newSchema.Add(dpi)

            pi = New StringValuePropertyInfo

            With pi
                .Name = "ChangedBy" ' Do NOT localize text.
                .ColumnName = "MODOPER" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            dpi = New DateValuePropertyInfo

            With dpi
                .Name = "ChangedOn" ' Do NOT localize text.
                .ColumnName = "MODDATE" ' Do NOT localize text.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "datetime" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With

            newSchema.Add(dpi)

            lpi = New LongValuePropertyInfo

            With lpi
                ' ConcurrencyId starts at 0 and may go up to 999999999999.
                .Name = "ConcurrencyId" ' Do NOT localize text.
                .ColumnName = "CONCURRENCY_ID" ' Do NOT localize text.
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "CONCURRENCY_ID" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With

            newSchema.Add(lpi)

            pi = New StringValuePropertyInfo

            With pi
                ' The short name reuses the description's type reference and its 50-character
                ' upper-case limits.
                .Name = "LinkedProductShortName" ' Do NOT localize text.
                .ColumnName = "LINKED_PRODUCT_SHORT_NAME" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Linked Product Short Name" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 50
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            newSchema.Add(pi)

            bpi = New BooleanValuePropertyInfo

            With bpi
                ' RequiresContractFlag and AutoAddToNewContractFlag are YES_NO booleans, and both
                ' default to False.
                .Name = "RequiresContractFlag" ' Do NOT localize text.
                .ColumnName = "REQUIRES_CONTRACT_FLAG" ' Do NOT localize text.
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Requires Contract Flag" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "YES_NO" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With

            newSchema.Add(bpi)

            bpi = New BooleanValuePropertyInfo

            With bpi
                .Name = "AutoAddToNewContractFlag" ' Do NOT localize text.
                .ColumnName = "AUTO_ADD_TO_NEW_CONTRACT_FLAG" ' Do NOT localize text.
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Auto Add To New Contract Flag" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "YES_NO" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With

            newSchema.Add(bpi)

            dpi = New DateValuePropertyInfo

            With dpi
                .Name = "AdSpaceCloseDate" ' Do NOT localize text.
                .ColumnName = "AD_SPACE_CLOSE_DATE" ' Do NOT localize text.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Ad Space Close Date" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "datetime" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With

            newSchema.Add(dpi)

            dpi = New DateValuePropertyInfo

            With dpi
                .Name = "DigitalFileDueDate" ' Do NOT localize text.
                .ColumnName = "DIGITAL_FILE_DUE_DATE" ' Do NOT localize text.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Digital File Due Date" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "datetime" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With

            newSchema.Add(dpi)

            dpi = New DateValuePropertyInfo

            With dpi
                .Name = "ArtDueDate" ' Do NOT localize text.
                .ColumnName = "ART_DUE_DATE" ' Do NOT localize text.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Art Due Date" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "datetime" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With

            newSchema.Add(dpi)

            dpi = New DateValuePropertyInfo

            With dpi
                .Name = "CopyDueDate" ' Do NOT localize text.
                .ColumnName = "COPY_DUE_DATE" ' Do NOT localize text.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Copy Due Date" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "datetime" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With

            newSchema.Add(dpi)

            dpi = New DateValuePropertyInfo

            With dpi
                .Name = "CameraReadyDueDate" ' Do NOT localize text.
                .ColumnName = "CAMERA_READY_DUE_DATE" ' Do NOT localize text.
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Camera Ready Due Date" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "datetime" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With

            newSchema.Add(dpi)

            Dim decpi As DecimalValuePropertyInfo

            decpi = New DecimalValuePropertyInfo

            With decpi
                ' Each decimal page count allows plus or minus eighteen nines. The D suffix makes
                ' these literals Decimal so they match the property type.
                .Name = "Pages" ' Do NOT localize text.
                .ColumnName = "PAGES" ' Do NOT localize text.
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Pages" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "numeric" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With

            newSchema.Add(decpi)

            decpi = New DecimalValuePropertyInfo

            With decpi
                .Name = "StartPage" ' Do NOT localize text.
                .ColumnName = "START_PAGE" ' Do NOT localize text.
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Start Page" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "numeric" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With

            newSchema.Add(decpi)

            decpi = New DecimalValuePropertyInfo

            With decpi
                .Name = "AdvertisingPages" ' Do NOT localize text.
                .ColumnName = "ADV_PAGES" ' Do NOT localize text.
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Advertising Pages" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "numeric" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With

            newSchema.Add(decpi)

            decpi = New DecimalValuePropertyInfo

            With decpi
                .Name = "DaysBeforeStartWebAdMaterialDue" ' Do NOT localize text.
                .ColumnName = "DAYS_BEFORE_START_WEB_AD_MATERIAL_DUE" ' Do NOT localize text.
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Days Before Start Web Ad Material Due" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "numeric" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                ' Of the decimal columns, only this one has a default, which is 0.
                .DefaultValue = 0
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With

            newSchema.Add(decpi)

            decpi = New DecimalValuePropertyInfo

            With decpi
                .Name = "AdvertisingDisplayAdPages" ' Do NOT localize text.
                .ColumnName = "ADV_DISPLAY_AD_PAGES" ' Do NOT localize text.
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Advertising Display Ad Pages" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "numeric" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With

            newSchema.Add(decpi)

            decpi = New DecimalValuePropertyInfo

            With decpi
                .Name = "AdvertisingClassifiedAdPages" ' Do NOT localize text.
                .ColumnName = "ADV_CLASSIFIED_AD_PAGES" ' Do NOT localize text.
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Advertising Classified Ad Pages" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "numeric" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With

            newSchema.Add(decpi)

            bpi = New BooleanValuePropertyInfo

            With bpi
                ' InternetMediaFlag defaults to False.
                .Name = "InternetMediaFlag" ' Do NOT localize text.
                .ColumnName = "INTERNET_MEDIA_FLAG" ' Do NOT localize text.
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Internet Media Flag" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "YES_NO" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = False
            End With

            newSchema.Add(bpi)

            lpi = New LongValuePropertyInfo

            With lpi
                .Name = "ClassifiedAdUnitsPerPage" ' Do NOT localize text.
                .ColumnName = "CLASSIFIED_AD_UNITS_PER_PAGE" ' Do NOT localize text.
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Classified Ad Units Per Page" ' Do NOT localize text.
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
            .TypeRef = "QUANTITY" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0
                ' The upper limit is ten nines. That is larger than the Int32 maximum, so the
                ' column uses a LongValuePropertyInfo.
                .MaxValue = 9999999999
            End With

            newSchema.Add(lpi)

            ' Each of the four code columns takes its values from the static AppCodeLookup. The
            ' Subsystem parameter ADV and a Type parameter choose which code set applies to the
            ' column.
            Dim cpi As CodePropertyInfo

            cpi = New CodePropertyInfo

            With cpi
                .LookupType = LookupEnums.LookupConfigType.Static
                .LookupName = "AppCodeLookup" ' Do NOT localize text.
                .Name = "MediaTypeCode" ' Do NOT localize text.
                .ColumnName = "MEDIA_TYPE_CODE" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Media Type Code" ' Do NOT localize text.
                .IsValueType = True
                .Unicode = False
            .TypeRef = "CODE_CODE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New CodeParameter("Type", "MEDIA_TYPE", False))
            End With

            newSchema.Add(cpi)

            cpi = New CodePropertyInfo

            With cpi
                .LookupType = LookupEnums.LookupConfigType.Static
                .LookupName = "AppCodeLookup" ' Do NOT localize text.
                .Name = "MediaClassCode" ' Do NOT localize text.
                .ColumnName = "MEDIA_CLASS_CODE" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Media Class Code" ' Do NOT localize text.
                .IsValueType = True
                ' MediaClassCode is required and is also offered in advanced search, unlike the
                ' other three code columns.
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
            .TypeRef = "CODE_CODE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New CodeParameter("Type", "MEDIA_CLASS", False))
            End With

            newSchema.Add(cpi)

            cpi = New CodePropertyInfo

            With cpi
                .LookupType = LookupEnums.LookupConfigType.Static
                .LookupName = "AppCodeLookup" ' Do NOT localize text.
                .Name = "InvoiceRuleCode" ' Do NOT localize text.
                .ColumnName = "INVOICE_RULE_CODE" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Invoice Rule Code" ' Do NOT localize text.
                .IsValueType = True
                .Unicode = False
            .TypeRef = "CODE_CODE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New CodeParameter("Type", "INVOICE_RULE", False))
            End With

            newSchema.Add(cpi)

            cpi = New CodePropertyInfo

            With cpi
                .LookupType = LookupEnums.LookupConfigType.Static
                .LookupName = "AppCodeLookup" ' Do NOT localize text.
                .Name = "ClassifiedAdSaleUnitCode" ' Do NOT localize text.
                .ColumnName = "CLASSIFIED_AD_SALE_UNIT_CODE" ' Do NOT localize text.
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Classified Ad Sale Unit Code" ' Do NOT localize text.
                .IsValueType = True
                .Unicode = False
            .TypeRef = "CODE_CODE" ' Do NOT localize text.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
                .Parameters.Add(New CodeParameter("Type", "CLASSIFIED_AD_SALE_UNIT", False))
            End With

            newSchema.Add(cpi)

            Dim spi As ListPropertyInfo

            spi = New ListPropertyInfo

            With spi
                ' LinkedProductInfo links to at most one product, because MaxOccurs is 1 and
                ' MinOccurs is 0. The match copies LinkedProductId into the product's ProductId.
                .Name = "LinkedProductInfo" ' Do NOT localize text.
                .Type = GetType(ProductInfo.Product)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Linked Product Info" ' Do NOT localize text.
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("LinkedProductId", "ProductId", True, Enumerations.ValuePropogationFlags.Copy))
            End With

            newSchema.Add(spi)

            spi = New ListPropertyInfo

            With spi
                ' ProductInfo links to the product collection by copying OrganizationId and
                ' OrganizationUnitId across. It also copies this record's MediaCode into the
                ' product's ParentProduct.
                .Name = "ProductInfo" ' Do NOT localize text.
                .Type = GetType(ProductInfo.Products)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Product Info" ' Do NOT localize text.
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, Enumerations.ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("MediaCode", "ParentProduct", True, Enumerations.ValuePropogationFlags.Copy))
            End With

            newSchema.Add(spi)

            ' The schema is registered only after every property has been added to it.
            Me.Schemas.Add(newSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

        ''' <summary>
        ''' Returns the property descriptors for the concrete item type that App resolves for
        ''' AdvertisingMedia. If that type has a public static PropertyDescriptors method, found
        ''' with FlattenHierarchy so inherited static methods count, its result is used. Otherwise
        ''' the descriptors come from TypeDescriptor.GetProperties for the type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim actualType As Type = App.GetAPITypeForInterface(GetType(AdvertisingInfo.AdvertisingMedia))
            Dim piPropertyDescriptorsMethodInfo As System.Reflection.MethodInfo = actualType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If piPropertyDescriptorsMethodInfo Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(actualType)
            Else
                ' Passing Nothing as the target suits a static method, and passing Nothing as the
                ' arguments means the method is called with no parameters.
                Return CType(piPropertyDescriptorsMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace

' Defines a typed, bindable collection of fundraising appeal premium items on top of
' BusinessObjectCollection, wrapping base members so callers get FundRaisingAppealPremium results
' instead of untyped objects. InitializeClass records the collection and item types and resolves
' their implementing API types. InitializeSchema describes the FND_APPEAL_PREMIUM columns, their
' limits and a five-part key. Fill turns those same five key values into Filter entries before
' loading, while Find and FindAll run a caller's predicate over the Expand result.
' PropertyDescriptors reaches the item type's own descriptors through reflection, so binding code
' can describe items without an instance.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS.SchemaValueEnums
Imports TIMSS.Shared

Namespace FundRaisingInfo

''' <summary>
''' The attributes mark the collection as serializable and as a bindable list for component-model
''' data binding; the SerializationInfo constructor below is the matching deserialization entry
''' point.
''' </summary>
<Serializable(), System.ComponentModel.Description("FundRaisingAppealPremiums"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
Public Class FundRaisingAppealPremiums
    Inherits BusinessObjectCollection

#Region " Logging "
    ''' <summary>
    ''' Debug traces from every member except PropertyDescriptors go through this one shared logger;
    ''' the object-model members pass BusinessContext, while the two initialization overrides log
    ''' without it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Each constructor only forwards to the matching base constructor, so when InitializeClass and
    ''' InitializeSchema run is decided by BusinessObjectCollection, not here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region " Initialization "
    ''' <summary>
    ''' Sets up the type information the base collection uses to create and cast items; the casts in
    ''' Item, Add and Expand depend on these types matching FundRaisingAppealPremium.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The default name is applied only when Name is still empty, so a name already set, for
        ' example through the Name and ParentObject constructor, is kept.
        If Me.Name.Length = 0 Then Me.Name = "FundRaisingAppealPremiums"
        Me.MilerelNamespace = NamespaceEnum.FundRaisingInfo
        _List = GetType(FundRaisingAppealPremiums)
        ' The declared list type is mapped to its implementing API type through the application's
        ' registry rather than used directly.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(FundRaisingAppealPremium)
        ' The item type is resolved the same way, and PropertyDescriptors repeats this lookup
        ' because it is Shared and cannot read these fields.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region

#Region " Object Model "
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingAppealPremium
        Get
            ' Out-of-range indexes return Nothing instead of throwing: with Count 3, index 3 or -1
            ' gives Nothing, while 0 through 2 return the cast item.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), FundRaisingAppealPremium)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first item that satisfies Match, or Nothing when no item does.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of FundRaisingAppealPremium)) As FundRaisingAppealPremium
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingAppealPremium))")

        ' A null predicate is rejected up front, before any Expand work is done.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' The search runs over the result of Expand rather than over this collection directly, so
        ' it sees whatever Expand returns.
        Return (From obj As FundRaisingAppealPremium In Me.Expand()
                Where Match(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Unlike Find, a search with no matches returns an empty list rather than Nothing.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of FundRaisingAppealPremium)) As List(Of FundRaisingAppealPremium)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingAppealPremium))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' ToList builds a new list, so later changes to that list do not add items to or remove
        ' them from this collection.
        Return (From obj As FundRaisingAppealPremium In Me.Expand()
                Where Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' The three Expand overloads only retype the base result as FundRaisingAppealPremiums, so
    ''' callers can chain typed members such as Item and Find.
    ''' </summary>
    Public Overloads Function Expand() As FundRaisingAppealPremiums
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        Return CType(MyBase.Expand(), FundRaisingAppealPremiums)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As FundRaisingAppealPremiums
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return CType(MyBase.Expand(newFilter), FundRaisingAppealPremiums)
    End Function

    ''' <summary>
    ''' The append flag is passed through untouched; its effect belongs to the base Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingAppealPremiums
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return CType(MyBase.Expand(newFilter, append), FundRaisingAppealPremiums)
    End Function

    ''' <summary>
    ''' Loads by the full five-part key that InitializeSchema declares, supplied in the same order
    ''' as its key positions: organization, organization unit, appeal, product and quantity.
    ''' </summary>
    Public Overloads Overridable Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Appeal As String, ByVal ProductId As Long, ByVal Quantity As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Appeal As String,ByVal ProductId As Long,ByVal Quantity As Long)")

        ' Resetting first stops criteria left from an earlier fill or search from narrowing this
        ' load.
        Filter.Reset()
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("Appeal", Appeal)
        ' The numeric key parts are added as text because Filter.Add takes strings here; for
        ' example, ProductId 1234 becomes "1234".
        Filter.Add("ProductId", CStr(ProductId))
        Filter.Add("Quantity", CStr(Quantity))
        ' The parameterless Fill does the actual load with the Filter just built.
        Fill()
    End Sub

    ''' <summary>
    ''' Returns the new item's index, taken as Count - 1 after the base Add; adding to a collection
    ''' of two items gives Count 3 and returns 2.
    ''' </summary>
    Public Overloads Overridable Function Add(ByVal Item As FundRaisingAppealPremium) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingAppealPremium)")

        MyBase.Add(Item)
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Returns the item created by the base Add, cast to the typed item so the caller can set its
    ''' properties directly.
    ''' </summary>
    Public Overloads Overridable Function Add() As FundRaisingAppealPremium
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        Return CType(MyBase.Add(), FundRaisingAppealPremium)
    End Function

    Public Overloads Overridable Sub Remove(ByVal Item As FundRaisingAppealPremium)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingAppealPremium)")

        MyBase.Remove(Item)
    End Sub
#End Region

#Region " Schema "
    ''' <summary>
    ''' Empty optional arguments fall back to defaults: the name becomes the full name of the list
    ''' type and the caption becomes the singular item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim schema As New Schema()

        If String.IsNullOrEmpty(strFullName) Then
            schema.Name = _List.FullName
        Else
            schema.Name = strFullName
        End If

        If String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = "Fundraising Appeal Premium"
        Else
            schema.ItemCaption = strItemCaption
        End If

        ' All the column names below belong to this table, and UsePrimarySearchGroup plus the
        ' Table object type are passed to the base with the schema.
        schema.TableName = "FND_APPEAL_PREMIUM"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' Audit column for the creating user, required and limited to 20 characters.
        schema.Add(New StringValuePropertyInfo() With _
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
                .MaxLength = 20
            })

        schema.Add(New DateValuePropertyInfo() With _
            {
                .Name = "AddedOn",
                .ColumnName = "ADDDATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Added on",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Public
            })

        ' The flag defaults to False, so a new premium is not added to an order unless it is set.
        schema.Add(New BooleanValuePropertyInfo() With _
            {
                .Name = "AddToOrderFlag",
                .ColumnName = "ADD_TO_ORDER_FLAG",
                .Type = GetType(Boolean),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Add to Order",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = False
            })

        ' Appeal is key part 3 and, like every key part, read-only on update, so changing it means
        ' a different record rather than an edit.
        Dim appealInfo As New StringValuePropertyInfo()
        With appealInfo
            .Name = "Appeal"
            .ColumnName = "APPEAL"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Appeal"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "APPEAL_CODE"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 24
        End With
        schema.Add(appealInfo)

        schema.Add(New StringValuePropertyInfo() With _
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
                .MaxLength = 20
            })

        schema.Add(New DateValuePropertyInfo() With _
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
            })

        ' The concurrency value is limited to 0 through 999999999999, twelve nines.
        schema.Add(New LongValuePropertyInfo() With _
            {
                .Name = "ConcurrencyId",
                .ColumnName = "CONCURRENCY_ID",
                .Type = GetType(Long),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Concurrency ID",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CONCURRENCY_ID",
                .AccessModifier = AccessModifiers.Public,
                .MinValue = 0,
                .MaxValue = 999999999999
            })

        ' Fair market value is required, defaults to 0, ranges from 0 to 9999999999999.99
        ' (thirteen integer digits and two decimals), and is the only property here offered for
        ' advanced search.
        schema.Add(New DecimalValuePropertyInfo() With _
            {
                .Name = "FairMarketValue",
                .ColumnName = "FAIR_MARKET_VALUE",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Fair Market Value",
                .IsValueType = True,
                .IsRequired = True,
                .IsAvailableforAdvancedSearch = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "PRICE",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = 0.0,
                .MinValue = 0,
                .MaxValue = 9999999999999.99D
            })

        ' Organization is key part 1, required, at most 8 characters and read-only on update.
        Dim organizationIdInfo As New StringValuePropertyInfo()
        With organizationIdInfo
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MaxLength = 8
        End With
        schema.Add(organizationIdInfo)

        ' Organization unit is key part 2 and shares the 8-character limit and the ORG type
        ' reference with OrganizationId.
        Dim organizationUnitIdInfo As New StringValuePropertyInfo()
        With organizationUnitIdInfo
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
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
        schema.Add(organizationUnitIdInfo)

        ' Product is key part 4, limited to 0 through 999999999999, and is also the value fed to
        ' both code lookups below.
        Dim productIdInfo As New LongValuePropertyInfo()
        With productIdInfo
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        schema.Add(productIdInfo)

        ' Qualifying amount has the same 0 to 9999999999999.99 range as FairMarketValue but uses
        ' the AMOUNT type reference instead of PRICE.
        schema.Add(New DecimalValuePropertyInfo() With _
            {
                .Name = "QualifyingAmount",
                .ColumnName = "QUALIFYING_AMOUNT",
                .Type = GetType(Decimal),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Qualifying Amount",
                .IsValueType = True,
                .IsRequired = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "AMOUNT",
                .AccessModifier = AccessModifiers.Public,
                .DefaultValue = 0,
                .MinValue = 0,
                .MaxValue = 9999999999999.99D
            })

        ' Quantity is key part 5, so the same appeal and product can appear once per quantity; it
        ' defaults to 1 and allows 0 through 9999999999.
        Dim quantityInfo As New LongValuePropertyInfo()
        With quantityInfo
            .Name = "Quantity"
            .ColumnName = "QUANTITY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Quantity"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 5
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = 0
            .MaxValue = 9999999999
        End With
        schema.Add(quantityInfo)

        ' Rate code values come from the OrderRateCodeLookup business object, which is given
        ' ProductId and RateStructure from the same item and an ORDER_DATE parameter with no
        ' property mapped to it.
        Dim rateCodeInfo As New CodePropertyInfo()
        With rateCodeInfo
            .LookupType = LookupConfigType.BusinessObject
            .LookupName = "OrderRateCodeLookup"
            .Name = "RateCode"
            .ColumnName = "RATE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Rate Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("ORDER_DATE", "", False))
            .Parameters.Add(New CodeParameter("PRODUCT_ID", "ProductId", True))
            .Parameters.Add(New CodeParameter("RATE_STRUCTURE", "RateStructure", True))
        End With
        schema.Add(rateCodeInfo)

        ' Rate structure values come from PricingRateStructureLookup keyed by ProductId, so the
        ' choices flow from product to rate structure to rate code.
        Dim rateStructureInfo As New CodePropertyInfo()
        With rateStructureInfo
            .LookupType = LookupConfigType.BusinessObject
            .LookupName = "PricingRateStructureLookup"
            .Name = "RateStructure"
            .ColumnName = "RATE_STRUCTURE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Rate Structure"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("PRODUCT_ID", "ProductId", True))
        End With
        schema.Add(rateStructureInfo)

        ' The finished schema is registered with the base, which owns it from here on.
        MyBase.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
#End Region

#Region " APIMap "
    ''' <summary> 
    ''' Creates a PropertyDescriptorCollection containing all the 
    ''' Property Descriptors associated with the FundRaisingAppealPremium class.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        ' Works from the implementing type of the item interface, since the declared item type may
        ' not carry the descriptor method itself.
        Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingInfo.FundRaisingAppealPremium))
        ' The flags look for a public Shared PropertyDescriptors method, including one inherited
        ' from a base class through FlattenHierarchy.
        Dim propertyDescriptorsMethod As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static _
                                                                                    Or System.Reflection.BindingFlags.Public _
                                                                                    Or System.Reflection.BindingFlags.FlattenHierarchy)

        ' When the item type has no such method, standard TypeDescriptor reflection over its
        ' public properties is used instead.
        If propertyDescriptorsMethod Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
        Else
            ' The found method is Shared, so it is invoked with no target instance and no
            ' arguments.
            Return CType(propertyDescriptorsMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

#End Region

End Class
End Namespace

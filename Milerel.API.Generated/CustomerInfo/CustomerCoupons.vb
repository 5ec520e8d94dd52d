' Defines a typed collection of CustomerCoupon items that maps to the CUS_COUPON table, built on
' BusinessObjectCollection. InitializeClass records the list and item types, and InitializeSchema
' describes each property: its column, caption, type reference, range or length, and default.
' Callers load rows through Fill, either directly or with a single CouponId criterion, and read
' them through the bounds-checked Item indexer. Find and FindAll run a predicate over the result
' of Expand rather than over the items already held. The typed Add, Remove and Expand members log
' a call, delegate to the base collection and cast its result back to the coupon types.
Imports Milerel.ApplicationFramework
Imports Milerel.DataAccessObject
Imports Milerel.API.Core
Imports TIMSS

Namespace CustomerInfo
    ''' <summary>
    ''' The Bindable and ListBindable attributes mark the collection for designer data binding, and
    ''' Serializable lets the runtime serializer use the constructor that takes info and context.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("CustomerCoupons")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class CustomerCoupons
           Inherits BusinessObjectCollection

#Region " Class Member Declarations "
        ''' <summary>
        ''' One shared logger serves every instance; it is created once when the class is first
        ''' used.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region
#Region " Constructors "
        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching base constructor and adds
        ''' no state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit values are handed unchanged to the base,
        ''' which decides how they are used.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Takes a name and the owning business object for a collection that hangs off a parent;
        ''' both go straight to the base.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This signature is the shape the .NET serializer looks for when it rebuilds a serialized
        ''' object; everything is restored by the base constructor.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
#Region " InitializeClass "

        ''' <summary>
        ''' Runs as part of base-class setup and fills the type fields that the base collection
        ''' reads later, for example in InitializeSchema, which uses _List.FullName as the default
        ''' schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name given to the constructor is kept, and only an empty name falls back to
            ' "CustomerCoupons".
            If Me.Name.Length = 0 Then Me.Name = "CustomerCoupons"
            Me.MilerelNamespace = Enumerations.NamespaceEnum.CustomerInfo
            _List = GetType(CustomerCoupons)
            ' Both the declared type and the type that App.GetAPITypeForInterface returns for it
            ' are stored, so the base class has the registered runtime type as well as the
            ' declared one.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerCoupon)
            ' The item types are paired the same way, so new items come from whatever type is
            ' registered for CustomerCoupon.
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region
#Region " Public Properties "

#End Region
#Region " Public Methods "

        ''' <summary>
        ''' Returns Nothing for an index out of range instead of raising an error. For example, with
        ''' Count = 3, index 2 gives the third item, while index 3 or -1 gives Nothing. Callers must
        ''' therefore check for Nothing rather than rely on an exception.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As CustomerCoupon
            Get
                ' Both comparisons are always evaluated because And does not short-circuit. Only
                ' an index from 0 to Count - 1 reaches the base indexer.
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), CustomerCoupon)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Returns the first coupon the predicate accepts, or Nothing when none match. A null
        ''' predicate raises ArgumentNullException before any search is made.
        ''' </summary>
        Public Function Find(Match As Predicate(Of CustomerCoupon)) As CustomerCoupon
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerCoupon))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim CouponsToSearch As CustomerCoupons
            ' The search runs over Expand, not over Me, so the items tested are those the base
            ' Expand produces, not only the items already loaded.
            CouponsToSearch = Me.Expand
            ' FirstOrDefault stops at the first match, so the order that Expand yields decides
            ' which coupon is returned when several match.
            Return (From Coupon As CustomerCoupon In CouponsToSearch
                   Where Match(Coupon)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works like Find but returns every match in Expand order as a new List. The list is
        ''' empty, not Nothing, when no coupon matches.
        ''' </summary>
        Public Function FindAll(Match As Predicate(Of CustomerCoupon)) As List(Of CustomerCoupon)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerCoupon))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim CouponsToSearch As CustomerCoupons
            CouponsToSearch = Me.Expand
            Return (From Coupon As CustomerCoupon In CouponsToSearch
                   Where Match(Coupon)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload hides the base method of the same signature and casts its result to
        ''' CustomerCoupons. If the base returns an object of another type, CType raises
        ''' InvalidCastException.
        ''' </summary>
        Public Shadows Function Expand() As CustomerCoupons
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), CustomerCoupons)
        End Function

        ''' <summary>
        ''' Passes the given filter to the base Expand. How the filter changes what is returned is
        ''' decided in the base class.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As CustomerCoupons
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerCoupons)
        End Function

        ''' <summary>
        ''' The append flag goes to the base unchanged. Only the base decides whether results are
        ''' added to existing items or replace them.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerCoupons
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerCoupons)
        End Function

        ''' <summary>
        ''' Loads coupons for one CouponId by resetting the shared Filter, adding a single CouponId
        ''' criterion and then calling the parameterless Fill, which reads that Filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(CouponId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal CouponId As Long)")
            ' Reset runs before the criterion is added, so filter entries left by an earlier call
            ' are not carried into this load.
            Filter.Reset()
            ' The id is passed as text; CouponId 42 becomes the criterion value "42". The key
            ' "CouponId" matches the property Name in the schema, not its column name COUPON_ID.
            Filter.Add("CouponId", CStr(CouponId))
            Fill()
        End Sub

        ''' <summary>
        ''' Returns the position of the added item as Count - 1, which assumes the base Add appends
        ''' at the end. With two coupons already present, the new one is reported at index 2.
        ''' </summary>
        Public Overridable Shadows Function Add(Item As CustomerCoupon) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerCoupon)")
            MyBase.Add(Item)
            Return (Count - 1)
        End Function

        ''' <summary>
        ''' Asks the base collection to create and add a new item, then casts it. The object created
        ''' follows the item type set in InitializeClass.
        ''' </summary>
        Public Overridable Shadows Function Add() As CustomerCoupon
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerCoupon)
        End Function

        ''' <summary>
        ''' Removal is left entirely to the base; this overload only adds logging and a typed
        ''' signature.
        ''' </summary>
        Public Overridable Sub Remove(Item As CustomerCoupon)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerCoupon)")
            MyBase.Remove(Item)
        End Sub
#End Region
#Region " InitializeSchema "

        ''' <summary>
        ''' Builds the schema that ties each property to a column of CUS_COUPON and registers it in
        ''' Schemas. Both optional arguments fall back to defaults when they are Nothing or empty.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As New Milerel.API.Core.Schema
            ' An empty name falls back to the full name of the list type, which InitializeClass
            ' must have set in _List beforehand.
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Customer Coupon"
            End If
            ' Every property below that sets a ColumnName maps to a column of this table, and the
            ' Name on each entry is what filters and bindings use.
            newSchema.TableName = "CUS_COUPON"
            newSchema.UsePrimarySearchGroup = True
            ' Marks the source as a table rather than another kind of database object.
            newSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' A decimal coupon number with default 0, allowed between minus and plus eighteen
            ' nines.
            Dim CUS_COUPON_NumberProperty As New DecimalValuePropertyInfo With
                    {
                    .Name = "DRATATIXCouponNumber",
                    .ColumnName = "USR_Y_COUPON_NUMBER",
                    .Type = GetType(Decimal),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Coupon Number",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "numeric",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .DefaultValue = 0,
                    .MinValue = -999999999999999999.0D,
                    .MaxValue = 999999999999999999.0D
                    }
            newSchema.Add(CUS_COUPON_NumberProperty)


            ' The original coupon id may be 0 to 999999999999 and defaults to 0.
            Dim DRATATIXOriginalCouponIdProperty As New LongValuePropertyInfo With
                    {
                    .Name = "DRATATIXOriginalCouponId",
                    .ColumnName = "USR_Y_ORIGINAL_COUPON_ID",
                    .Type = GetType(Int64),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Cmt Y Original Coupon Id",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "NUMERIC_ID",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .DefaultValue = 0,
                    .MinValue = 0L,
                    .MaxValue = 999999999999L
                    }
            newSchema.Add(DRATATIXOriginalCouponIdProperty)


            ' Date properties such as this one set no range and no default in this schema.
            Dim DRATATIXOriginalOrderDateProperty As New DateValuePropertyInfo With
                    {
                    .Name = "DRATATIXOriginalOrderDate",
                    .ColumnName = "USR_Y_ORIGINAL_ORDER_DATE",
                    .Type = GetType(Date),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Original Order Date",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "datetime",
                    .AccessModifier = Enumerations.AccessModifiers.Public
                    }
            newSchema.Add(DRATATIXOriginalOrderDateProperty)


            ' Organization id and organization unit id each allow up to 8 characters and use the
            ' UpperCase capitalization rule.
            Dim OrganizationIdProperty As New StringValuePropertyInfo With
                    {
                    .Name = "OrganizationId",
                    .ColumnName = "ORG_ID",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Organization Id",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "ORG",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinLength = 0,
                    .MaxLength = 8,
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
                    }
            newSchema.Add(OrganizationIdProperty)

            Dim OrganizationUnitIdProperty As New StringValuePropertyInfo With
                    {
                    .Name = "OrganizationUnitId",
                    .ColumnName = "ORG_UNIT_ID",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Organization Unit Id",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "ORG",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinLength = 0,
                    .MaxLength = 8,
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
                    }
            newSchema.Add(OrganizationUnitIdProperty)


            ' CouponId is the only property with a KeyPosition, so it is the sole key part. It is
            ' also the only one marked IsAutoNumbered, with IsNumberGeneratedUpfront false, and
            ' this is the property that Fill(CouponId) filters on.
            Dim CouponIdProperty As New LongValuePropertyInfo With
                    {
                    .Name = "CouponId",
                    .ColumnName = "COUPON_ID",
                    .Type = GetType(Int64),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Coupon Id",
                    .IsAutoNumbered = True,
                    .IsValueType = True,
                    .KeyPosition = 1,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "NUMERIC_ID",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinValue = -999999999999999999L,
                    .MaxValue = 999999999999999999L
                    }
            newSchema.Add(CouponIdProperty)


            ' The coupon code allows up to 8000 characters, the largest length limit in this
            ' schema, and uses the UpperCase rule.
            Dim CouponCodeProperty As New StringValuePropertyInfo With
                    {
                    .Name = "CouponCode",
                    .ColumnName = "COUPON_CODE",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Coupon Code",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "varchar",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinLength = 0,
                    .MaxLength = 8000,
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
                    }
            newSchema.Add(CouponCodeProperty)


            ' The maximum length is not fixed but read from the cached application parameter
            ' CUSTOMER_ID_LENGTH under CUS each time the schema is built. CType turns its value
            ' into an Integer, so a value that cannot be converted raises an exception here and
            ' stops schema setup.
            Dim MasterCustomerIdProperty As New StringValuePropertyInfo With
                    {
                    .Name = "MasterCustomerId",
                    .ColumnName = "MASTER_CUSTOMER_ID",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Master Customer Id",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "CUSTOMER_ID",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinLength = 0,
                    .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer),
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
                    }
            newSchema.Add(MasterCustomerIdProperty)


            ' The subcustomer id is limited to 0 through 999.
            Dim SubcustomerIdProperty As New IntegerValuePropertyInfo With
                    {
                    .Name = "SubcustomerId",
                    .ColumnName = "SUB_CUSTOMER_ID",
                    .Type = GetType(Int32),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Subcustomer Id",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "SUB_SEQUENCE",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinValue = 0,
                    .MaxValue = 999
                    }
            newSchema.Add(SubcustomerIdProperty)


            ' Original and target order numbers share the ORDER_NO type reference and a
            ' 10-character limit. Their line numbers are decimals with the eighteen-nines range.
            Dim OriginalOrderNumberProperty As New StringValuePropertyInfo With
                    {
                    .Name = "OriginalOrderNumber",
                    .ColumnName = "ORIGINAL_ORDER_NO",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Original Order Number",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "ORDER_NO",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinLength = 0,
                    .MaxLength = 10,
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
                    }
            newSchema.Add(OriginalOrderNumberProperty)

            Dim OriginalOrderLineNumberProperty As New DecimalValuePropertyInfo With
                    {
                    .Name = "OriginalOrderLineNumber",
                    .ColumnName = "ORIGINAL_ORDER_LINE_NO",
                    .Type = GetType(Decimal),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Original Order Line Number",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "numeric",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinValue = -999999999999999999.0D,
                    .MaxValue = 999999999999999999.0D
                    }
            newSchema.Add(OriginalOrderLineNumberProperty)


            Dim TargetOrderNumberProperty As New StringValuePropertyInfo With
                    {
                    .Name = "TargetOrderNumber",
                    .ColumnName = "TARGET_ORDER_NO",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Target Order Number",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "ORDER_NO",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinLength = 0,
                    .MaxLength = 10,
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
                    }
            newSchema.Add(TargetOrderNumberProperty)

            Dim TargetOrderLineNumberProperty As New DecimalValuePropertyInfo With
                    {
                    .Name = "TargetOrderLineNumber",
                    .ColumnName = "TARGET_ORDER_LINE_NO",
                    .Type = GetType(Decimal),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Target Order Line Number",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "numeric",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinValue = -999999999999999999.0D,
                    .MaxValue = 999999999999999999.0D
                    }
            newSchema.Add(TargetOrderLineNumberProperty)


            ' Status and expiration dates set no range or default here.
            Dim StatusDateProperty As New DateValuePropertyInfo With
                    {
                    .Name = "StatusDate",
                    .ColumnName = "STATUS_DATE",
                    .Type = GetType(Date),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Status Date",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "datetime",
                    .AccessModifier = Enumerations.AccessModifiers.Public
                    }
            newSchema.Add(StatusDateProperty)


            Dim ExpirationDateProperty As New DateValuePropertyInfo With
                    {
                    .Name = "ExpirationDate",
                    .ColumnName = "EXPIRATION_DATE",
                    .Type = GetType(Date),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Expiration Date",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "datetime",
                    .AccessModifier = Enumerations.AccessModifiers.Public
                    }
            newSchema.Add(ExpirationDateProperty)


            ' The added-by and changed-by user columns allow up to 20 characters with the
            ' UpperCase rule.
            Dim AddedByProperty As New StringValuePropertyInfo With
                    {
                    .Name = "AddedBy",
                    .ColumnName = "ADDOPER",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Added By",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "USER_ID",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinLength = 0,
                    .MaxLength = 20,
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
                    }
            newSchema.Add(AddedByProperty)

            ' The default is the server date with its time part removed, worked out when the
            ' schema is built, not when a row is created. A schema built late on one day gives
            ' that day's date to rows added after midnight.
            Dim AddedOnProperty As New DateValuePropertyInfo With
                    {
                    .Name = "AddedOn",
                    .ColumnName = "ADDDATE",
                    .Type = GetType(Date),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Added On",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "datetime",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .DefaultValue = App.ServerDateTime.Date
                    }
            newSchema.Add(AddedOnProperty)

            Dim ChangedByProperty As New StringValuePropertyInfo With
                    {
                    .Name = "ChangedBy",
                    .ColumnName = "MODOPER",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Changed By",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "USER_ID",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .MinLength = 0,
                    .MaxLength = 20,
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
                    }
            newSchema.Add(ChangedByProperty)

            ' ChangedOn has no default, unlike AddedOn.
            Dim ChangedOnProperty As New DateValuePropertyInfo With
                    {
                    .Name = "ChangedOn",
                    .ColumnName = "MODDATE",
                    .Type = GetType(Date),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Changed On",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "datetime",
                    .AccessModifier = Enumerations.AccessModifiers.Public
                    }
            newSchema.Add(ChangedOnProperty)

            ' The range is 0 to 999999999999 with a default of 0, the same limits as
            ' DRATATIXOriginalCouponId.
            Dim ConcurrencyIdProperty As New LongValuePropertyInfo With
                    {
                    .Name = "ConcurrencyId",
                    .ColumnName = "CONCURRENCY_ID",
                    .Type = GetType(Int64),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Concurrency Id",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "CONCURRENCY_ID",
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .DefaultValue = 0,
                    .MinValue = 0L,
                    .MaxValue = 999999999999L
                    }
            newSchema.Add(ConcurrencyIdProperty)


            ' The status code takes its allowed values from the application code lookup. The two
            ' parameters added below narrow it to subsystem CPN and type COUPON_STATUS.
            Dim StatusCodeProperty As New CodePropertyInfo With
                    {
                    .LookupType = LookupEnums.LookupConfigType.AppCodeLookup,
                    .LookupName = "AppCodeLookup",
                    .Name = "StatusCode",
                    .ColumnName = "STATUS_CODE",
                    .Type = GetType(String),
                    .PropertyType = Enumerations.PropertyTypeEnum.Code,
                    .Caption = "Status Code",
                    .IsValueType = True,
                    .Unicode = False,
                    .TypeRef = "CODE_CODE",
                    .AccessModifier = Enumerations.AccessModifiers.Public
                    }
            ' The parameters and the default are set after the initializer, on the object that is
            ' then added to the schema.
            StatusCodeProperty.Parameters.Add(New CodeParameter("Subsystem", "CPN", False))
            StatusCodeProperty.Parameters.Add(New CodeParameter("Type", "COUPON_STATUS", False))
            ' New coupons start with status "A" unless a value is given.
            StatusCodeProperty.DefaultValue = "A"
            newSchema.Add(StatusCodeProperty)


            ' AvailableQuantity and UsedQuantity set no ColumnName or TypeRef, so unlike the
            ' properties above they are not tied to a column of CUS_COUPON. Both default to 0.
            Dim AvailableQuantityProperty As New LongValuePropertyInfo With
                    {
                    .Name = "AvailableQuantity",
                    .Type = GetType(Int64),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Available Quantity",
                    .IsValueType = True,
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .DefaultValue = 0
                    }
            newSchema.Add(AvailableQuantityProperty)


            Dim UsedQuantityProperty As New LongValuePropertyInfo With
                    {
                    .Name = "UsedQuantity",
                    .Type = GetType(Int64),
                    .PropertyType = Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Used Quantity",
                    .IsValueType = True,
                    .AccessModifier = Enumerations.AccessModifiers.Public,
                    .DefaultValue = 0
                    }
            newSchema.Add(UsedQuantityProperty)


            ' The schema is added only after every property is attached, so it is complete when it
            ' enters Schemas.
            Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

        ''' <summary>
        ''' Gives binding code the property descriptors of the registered CustomerCoupon type
        ''' without needing an instance. It prefers a public static PropertyDescriptors method on
        ''' that type, including one inherited through FlattenHierarchy, and otherwise falls back to
        ''' TypeDescriptor.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim t As Type = App.GetAPITypeForInterface(GetType(CustomerCoupon))
            ' GetMethod looks the method up by name only. More than one public static overload
            ' with that name would raise AmbiguousMatchException.
            Dim m As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If m Is Nothing Then
                ' When the type has no such method, the descriptors come from the standard
                ' component model for that runtime type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(t)
            Else
                ' The method is static, so it is invoked with no target and no arguments, and its
                ' result is cast to PropertyDescriptorCollection.
                Return CType(m.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace

' Holds ProductCoupon business objects as a serializable, bindable collection on top of
' BusinessObjectCollection, and mostly forwards to the base class, casting its results back to
' ProductCoupons or ProductCoupon. InitializeClass records the list and item types and resolves
' their API implementation types through [Global].App. InitializeSchema maps the PRODUCT_COUPON
' table and uses the recorded list type's full name when no schema name is passed. Fill narrows
' the collection's Filter to a four-part key before loading, while Find and FindAll search the
' collection returned by Expand. PropertyDescriptors gives data binding the descriptors of the
' resolved item type.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports TIMSS.Shared.BusinessLogic

Namespace ProductInfo
    ''' <remarks>
    ''' Represents a collection of ProductCoupons business objects.
    ''' </remarks>
    <Serializable(), Description("ProductCoupons")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class ProductCoupons
        Inherits BusinessObjectCollection
        'Logger instance
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Class constructor
        ''' </summary>
        ''' ----------------------------------------------------------------------------- 
        Public Sub New()
            ' Adds no state of its own, so all setup comes from the base constructor and whatever
            ' InitializeClass and InitializeSchema do when the base class calls them.
            MyBase.New()
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Class constructor
        ''' </summary>
        ''' <param name="UserId">User identifier</param>
        ''' <param name="OrgId">Organization identifier</param>
        ''' <param name="OrgUnitId">Organization unit identifier</param>
        ''' ----------------------------------------------------------------------------- 
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The user, organization and organization unit identifiers go straight to the base
            ' class; this class does not store them.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Class constructor
        ''' </summary>
        ''' <param name="Name">Name of the collection</param>
        ''' <param name="ParentObject">Reference to parent object</param>
        ''' ----------------------------------------------------------------------------- 
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Builds the collection as a named child of a parent business object, and that name is
            ' kept later because InitializeClass only sets a default when Name is empty.
            MyBase.New(Name, ParentObject)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Internal class constructor. Used for deserialization.
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization constructor that pairs with the Serializable attribute on the class,
            ' and the base class restores all state.
            MyBase.New(info, context)
        End Sub
#End Region 'Constructors

#Region "Methods"
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Initializes the object
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name already given, for example through the Name/ParentObject constructor, is
            ' kept, and only an empty name becomes "ProductCoupons".
            If Me.Name.Length = 0 Then Me.Name = "ProductCoupons"
            Me.MilerelNamespace = NamespaceEnum.ProductInfo
            ' _List must be set here before InitializeSchema runs without a name argument, because
            ' that method reads _List.FullName.
            _List = GetType(ProductCoupons)
            ' The list and item types are resolved to their API implementation types through
            ' [Global].App, the same lookup that PropertyDescriptors uses for the item type.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductCoupon)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Property : Item. 
        ''' Given the index, returns Item from the collection. 
        ''' </summary>
        ''' <param name="nIndex">Index of the Item</param>
        ''' -----------------------------------------------------------------------------
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ProductCoupon
            Get
                ' Out-of-range indexes do not throw. With 3 items, indexes 0 to 2 return a coupon,
                ' while 3 or -1 fall through to Nothing.
                If nIndex >= 0 And nIndex < CType(Me, List(Of BusinessObject)).Count Then
                    Return CType(MyBase.Item(nIndex), ProductCoupon)
                Else
                    ' Callers must test the result for Nothing instead of catching
                    ' ArgumentOutOfRangeException, because a bad index never throws here.
                    Return Nothing
                End If
            End Get
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Finds the first item matching given condition
        ''' </summary>
        ''' <param name="Match">The Predicate</param>
        ''' ----------------------------------------------------------------------------- 
        Public Overloads Function Find(ByVal Match As Predicate(Of ProductCoupon)) As ProductCoupon

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductCoupon))")

            ' A null predicate fails at once with ArgumentNullException rather than later inside
            ' the LINQ Where.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Searches the collection that Expand returns, so whatever Expand does to the contents
            ' happens before any item is tested.
            Dim c = Me.Expand()
            ' Each element is cast with DirectCast, so an element that is not a ProductCoupon
            ' raises InvalidCastException. FirstOrDefault returns Nothing when nothing matches.
            Return c.Select(Of ProductCoupon)(Function(obj) DirectCast(obj, ProductCoupon)) _
                    .Where(Function(obj) Match(obj)) _
                    .FirstOrDefault()

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Finds all items matching given condition
        ''' </summary>
        ''' <param name="Match">The Predicate</param>
        ''' ----------------------------------------------------------------------------- 
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductCoupon)) As List(Of ProductCoupon)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductCoupon))")

            ' Same null check as Find, thrown before Expand is called.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Dim c = Me.Expand()
            ' Unlike Find, this never returns Nothing: when nothing matches, the result is an
            ' empty list.
            Return c.Select(Of ProductCoupon)(Function(obj) DirectCast(obj, ProductCoupon)) _
                    .Where(Function(obj) Match(obj)) _
                    .ToList()

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Expands the collection.
        ''' </summary>
        ''' ----------------------------------------------------------------------------- 
        Public Shadows Function Expand() As ProductCoupons
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' Shadows the base Expand only to return the typed collection; CType throws
            ' InvalidCastException if the base returns something other than ProductCoupons.
            Return CType(MyBase.Expand, ProductCoupons)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Expands the collection.
        ''' </summary>
        ''' <param name="newFilter">New filter</param>
        ''' ----------------------------------------------------------------------------- 
        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductCoupons
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Same typed wrapper as the parameterless Expand, passing the new filter through
            ' unchanged.
            Return CType(MyBase.Expand(newFilter), ProductCoupons)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Expands the collection.
        ''' </summary>
        ''' <param name="newFilter">New filter</param>
        ''' <param name="append">If set to False will erase the existent collection 
        ''' and fill it again in accord with filter
        ''' </param>
        ''' -----------------------------------------------------------------------------
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductCoupons
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' With append False, the documented behaviour is to clear the collection and refill it
            ' from the filter; this overload adds only the cast to ProductCoupons.
            Return CType(MyBase.Expand(newFilter, append), ProductCoupons)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Fills collection of the associated items.
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CouponCode As String, ByVal ProductId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CouponCode As String,ByVal ProductId As Long)")
            ' Reset runs first so the filter holds only these four criteria when Fill() runs, and
            ' values from an earlier Fill call do not combine with the new ones.
            Me.Filter.Reset()
            ' The criteria names match the schema property names and follow the key positions 1 to
            ' 4 that InitializeSchema declares.
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("CouponCode", CouponCode)
            ' The filter takes strings, so ProductId is converted with CStr; for example 1234
            ' becomes "1234".
            Me.Filter.Add("ProductId", CStr(ProductId))
            ' Calls the base parameterless Fill, which works from the filter just built.
            Me.Fill()
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Adds the new object to the collection. 
        ''' </summary>
        ''' <param name="Item">The new object</param> 
        ''' -----------------------------------------------------------------------------
        Public Overridable Overloads Function Add(ByVal Item As ProductCoupon) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductCoupon)")
            ' Appends straight to the underlying List(Of BusinessObject) instead of going through
            ' a base Add method.
            CType(Me, List(Of BusinessObject)).Add(Item)
            ' Returns the new item's index: with two items already present, the count becomes 3
            ' and the method returns 2.
            Return CType(Me, List(Of BusinessObject)).Count - 1
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Adds the new object to the collection. 
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Overridable Overloads Function Add() As ProductCoupon
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base Add supplies the object, and CType throws InvalidCastException if it is not
            ' a ProductCoupon.
            Return CType(MyBase.Add(), ProductCoupon)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Removes the object from the collection
        ''' </summary>
        ''' <param name="Item">The object</param> 
        ''' -----------------------------------------------------------------------------
        Public Overridable Overloads Sub Remove(ByVal Item As ProductCoupon)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductCoupon)")
            ' Only adds logging and a typed parameter around the base Remove.
            MyBase.Remove(Item)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Initializes schema definitions
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As New Schema

            ' An explicit name wins; otherwise the list type's full name is used, which needs
            ' InitializeClass to have set _List first.
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                newSchema.Name = _List.FullName
            End If
            ' Falls back to the caption "Product Coupon" when no item caption is passed.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "Product Coupon"
            End If

            ' All properties below map to columns of this table, which the schema marks as a table
            ' rather than another kind of database object.
            newSchema.TableName = "PRODUCT_COUPON"

            newSchema.UsePrimarySearchGroup = True

            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            Dim propInfo As StringValuePropertyInfo
            Dim dateProp As DateValuePropertyInfo
            Dim dateOnProp As DateValuePropertyInfo

            propInfo = New StringValuePropertyInfo
            With propInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy, AddedOn and ConcurrencyId are required, while the ChangedBy and
                ' ChangedOn properties that follow leave IsRequired unset.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            newSchema.Add(propInfo)

            dateProp = New DateValuePropertyInfo()
            With dateProp
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
                ' The default is taken once, when the schema is built, as the server date with its
                ' time part dropped, for example a server time of 14:35 becomes midnight of that
                ' day.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            newSchema.Add(dateProp)

            ' The ChangedBy and ChangedOn properties mirror the Added pair but set neither
            ' IsRequired nor a default value.
            propInfo = New StringValuePropertyInfo
            With propInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            newSchema.Add(propInfo)

            dateOnProp = New DateValuePropertyInfo()
            With dateOnProp
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            newSchema.Add(dateOnProp)

            Dim numIdProp As LongValuePropertyInfo
            numIdProp = New LongValuePropertyInfo
            With numIdProp
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                ' The allowed range is symmetric, from -999999999999 to 999999999999, and the
                ' default of 0 lies inside it.
                .MinValue = -999999999999L
                .MaxValue = 999999999999L
            End With
            newSchema.Add(numIdProp)

            propInfo = New StringValuePropertyInfo
            With propInfo
                .Name = "CouponCode"
                'code changes as suggested by tester for 'Coupon Management: The Coupon code textbox is still enabled in edit mode'. 
                .ColumnName = "COUPON_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Coupon"
                .IsValueType = True
                .IsRequired = True
                ' CouponCode is the third part of the composite key and cannot be changed on
                ' update, only set when the row is inserted.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3  'to handle for Organaization wise uniqueness and going to combo box from text box 
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0 ' Blank coupon can be saved/created even though coupon textbox was empty/contained wight spaces.
                .MaxLength = 8000
            End With
            newSchema.Add(propInfo)

            dateProp = New DateValuePropertyInfo()
            With dateProp
                .Name = "LinkStatusDate"
                .ColumnName = "LINK_STATUS_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Status Date"
                .IsValueType = True
                .IsRequired = True
                ' LinkStatusDate is read-only on both insert and update, so it is never writable
                ' through this schema even though it is marked required.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            newSchema.Add(dateProp)

            propInfo = New StringValuePropertyInfo
            With propInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                ' OrganizationId, OrganizationUnitId, CouponCode and ProductId take key positions
                ' 1 to 4 in that order, forming the composite key that Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                ' OrganizationId and OrganizationUnitId share the ORG type reference and an
                ' 8-character maximum.
                .MaxLength = 8
            End With
            newSchema.Add(propInfo)

            propInfo = New StringValuePropertyInfo
            With propInfo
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
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            newSchema.Add(propInfo)

            numIdProp = New LongValuePropertyInfo
            With numIdProp
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                ' ProductId is the fourth part of the key and, like CouponCode, can be set on
                ' insert but not changed on update.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Private
                ' Unlike ConcurrencyId, negative values are outside the range: ProductId runs from
                ' 0 to 999999999999.
                .MinValue = 0
                .MaxValue = 999999999999L
            End With
            newSchema.Add(numIdProp)

            ' LinkStatusCode is the only property declared as a code property, and its values come
            ' from the application code lookup instead of a free value.
            Dim codeprop As New CodePropertyInfo
            With codeprop
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "LinkStatusCode"
                .ColumnName = "LINK_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Link Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                ' These two parameters select which set of application codes the lookup offers,
                ' namely Subsystem "CPN" and Type "LINK_STATUS".
                .Parameters.Add(New CodeParameter("Subsystem", "CPN", False))
                .Parameters.Add(New CodeParameter("Type", "LINK_STATUS", False))
            End With

            newSchema.Add(codeprop)

            ' The schema takes effect only once it is added here, after all the property
            ' definitions above.
            Me.Schemas.Add(newSchema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the collection of Property Descriptors
        ''' </summary>
        ''' <returns></returns>
        ''' -----------------------------------------------------------------------------
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Uses the same interface-to-implementation lookup as InitializeClass, so descriptors
            ' come from the concrete ProductCoupon type that is actually in use.
            Dim pi As Type = [Global].App.GetAPITypeForInterface(GetType(ProductCoupon))
            ' FlattenHierarchy lets a public shared PropertyDescriptors method inherited from a
            ' base class of the resolved type be found as well.
            Dim method As System.Reflection.MethodInfo = pi.GetMethod("PropertyDescriptors", _
                                   System.Reflection.BindingFlags.Static Or _
                                   System.Reflection.BindingFlags.Public Or _
                                   System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the resolved type has no such method, the descriptors come from standard
            ' TypeDescriptor reflection over that type.
            If method Is Nothing Then
                ' Return the default
                Return TypeDescriptor.GetProperties(pi)
            Else
                ' The method is invoked as a shared method with no arguments, so a found method
                ' that takes parameters would make Invoke throw.
                Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region 'Methods
    End Class

End Namespace

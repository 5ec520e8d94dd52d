' Provides a typed collection of membership product view rows on top of BusinessObjectCollection,
' along with the schema that maps each row property to a column of the database view
' MBR_PRODUCT_VW. InitializeClass has to run before InitializeSchema. It sets the list name, the
' namespace value, and four type fields, and InitializeSchema later reads _List from those fields
' as its default schema name. Callers load rows through Fill(ProductId), which rewrites the
' inherited filter and then hands off to the base Fill. Find and FindAll do not search this
' instance's own items; they search the list that Expand returns, casting each element to
' MembershipProductView. PropertyDescriptors is shared and stands apart from instance state: it
' reflects on whatever type App.GetAPITypeForInterface returns for the item interface.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports System.Linq

Namespace MembershipInfo

    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below, so an instance can
    ''' be rebuilt from a serialization stream. Bindable and ListBindable come from
    ''' System.ComponentModel and mark the class as usable as a data-binding list.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("MembershipProductViewList")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class MembershipProductViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single logger is shared by every instance of this class. It only receives the entry,
        ''' exit and "Executing" debug messages written by the members below, and no other state is
        ''' kept on it.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

        #Region "CONSTRUCTORS"

        ''' <summary>
        ''' Each constructor passes its arguments unchanged to BusinessObjectCollection. This class
        ''' keeps no instance state of its own beyond what the base holds and what InitializeClass
        ''' assigns.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit identifiers go straight to the base
        ''' constructor. No check or change is made to them here.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' A name given here is kept, because InitializeClass only substitutes the default list
        ''' name when Name has length zero. ParentObject is passed to the base as is.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the deserialization constructor required by the Serializable pattern. All state
        ''' is restored by the base from info and context.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        #End Region 'CONSTRUCTORS

        #Region "PROPERTIES"

        #End Region 'PROPERTIES

        #Region "METHODS"

        ''' <summary>
        ''' Overrides the base initialization hook. It fills in the list's identity and the four
        ''' type fields (_List, _ListType, _Item, _ItemType). InitializeSchema reads _List.FullName
        ''' when it is given no name, so this method must have run before that path of
        ''' InitializeSchema is taken.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' The default name is applied only when the current name is empty. A caller who
            ' passes, say, "Renewals" to the Name/ParentObject constructor keeps that name.
            If Me.Name.Length = 0 Then
                Me.Name = "MembershipProductViewList"
            End If
            ' The namespace is set to the ProductInfo enumeration member. This does not depend on
            ' the VB namespace MembershipInfo in which the class is declared.
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            ' _List and _Item hold the types declared in this code. _ListType and _ItemType hold
            ' whatever App.GetAPITypeForInterface returns for each of them, so the two pairs need
            ' not be the same types.
            _List = GetType(MembershipProductViewList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(MembershipProductView)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer so callers get a MembershipProductView without casting. An
        ''' index outside 0 to Count-1 yields Nothing instead of raising an exception. With Count =
        ''' 3, index 2 returns the third element, while 3 or -1 return Nothing. An element in range
        ''' that is not a MembershipProductView makes the CType cast throw InvalidCastException.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As MembershipProductView
            Get
                ' The non-short-circuit And evaluates both comparisons every time. This is
                ' harmless here because neither comparison has side effects.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), MembershipProductView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first element of the expanded list that satisfies Match, or Nothing when no
        ''' element does. A null predicate is rejected up front with ArgumentNullException("Match"),
        ''' before Expand is called.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of MembershipProductView)) As MembershipProductView
             _logger.Debug( Me.BusinessContext, "Executing Find(Match As Predicate(Of MembershipProductView))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the MembershipProductViewList that Expand returns, not over the
            ' items held by this instance directly.
            Dim bos = Me.Expand()
            ' Select, Where and FirstOrDefault are lazy, so evaluation stops at the first match.
            ' If the expanded list holds A, B and C and Match is true for B and C, the result is B
            ' and C is never cast or tested. Because each element is cast as it is reached, a
            ' non-MembershipProductView element before the first match throws
            ' InvalidCastException.
            Return bos.Select(Of MembershipProductView)(Function(obj) CType(obj, MembershipProductView)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns every element of the expanded list that satisfies Match, keeping their order.
        ''' When nothing matches, the result is a new empty List rather than Nothing. A null
        ''' predicate throws ArgumentNullException("Match").
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of MembershipProductView)) As List(Of MembershipProductView)
            _logger.Debug( Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipProductView))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' As in Find, the predicate sees the elements returned by Expand rather than this
            ' instance's own item store.
            Dim bos = Me.Expand()
            ' ToList forces the whole sequence. Every element is therefore cast and tested, and
            ' any element that is not a MembershipProductView throws InvalidCastException even if
            ' it would not have matched.
            Return bos.Select(Of MembershipProductView)(Function(obj) CType(obj, MembershipProductView)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Shadows the base Expand to return this list type. The base result is cast with CType, so
        ''' a base result of any other collection type raises InvalidCastException here instead of
        ''' reaching the caller.
        ''' </summary>
        Public Shadows Function Expand() As MembershipProductViewList
            _logger.Debug( Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), MembershipProductViewList)
        End Function

        ''' <summary>
        ''' Passes newFilter through to the base overload unchanged and casts the result to
        ''' MembershipProductViewList, in the same way as the parameterless Expand.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As MembershipProductViewList
            _logger.Debug( Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), MembershipProductViewList)
        End Function

        ''' <summary>
        ''' Passes both newFilter and the append flag through unchanged. The only work done here is
        ''' the typed cast of the base result.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As MembershipProductViewList
            _logger.Debug( Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), MembershipProductViewList)
        End Function

        ''' <summary>
        ''' Declared Overloads rather than Shadows, so the inherited parameterless Fill stays
        ''' visible. That lets Me.Fill() below resolve to the base loader. The filter uses the
        ''' property name "ProductId", not the column name PRODUCT_ID. That property is the one with
        ''' KeyPosition 1 in the schema below.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ProductId As String)
            _logger.Debug( Me.BusinessContext, "Executing Fill(ByVal ProductId As String)")

            ' The inherited filter is reset before the single ProductId condition is added. The
            ' load is then driven by that condition and not by whatever conditions earlier calls
            ' left on this collection's filter.
            MyBase.Filter.Reset()
            MyBase.Filter.Add("ProductId", ProductId)
            ' The parameterless Fill runs only after the filter is rebuilt. Reversing the steps
            ' would load with the old filter.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Adds the item through the base and returns Count - 1 read after the call. The returned
        ''' index is the new item's position only if the base appends it at the end. For example,
        ''' with 4 items before the call the result is 4. If the base does not add the item, the
        ''' result is the old last index instead.
        ''' </summary>
        Public Overridable Shadows Function Add(Item As MembershipProductView) As Integer
            _logger.Debug( Me.BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipProductView)")

            MyBase.Add(Item)

            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base Add() result is cast to MembershipProductView. Whatever the base returns must
        ''' therefore be that type, or CType raises InvalidCastException.
        ''' </summary>
        Public Overridable Shadows Function Add() As MembershipProductView
            _logger.Debug( Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), MembershipProductView)
        End Function

        ''' <summary>
        ''' A typed pass-through to the base Remove. No index or count is returned to the caller.
        ''' </summary>
        Public Overridable Shadows Sub Remove(Item As MembershipProductView)
            _logger.Debug( Me.BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipProductView)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds one Schema for the view and adds it to Schemas only after every property info is
        ''' attached. strFullName and strItemCaption replace the defaults only when they are neither
        ''' Nothing nor empty, because String.IsNullOrEmpty treats both the same. Property infos are
        ''' added in alphabetical order of their Name. Each pairs an API property Name with a view
        ''' ColumnName, and those two can differ in wording.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String="", Optional ByVal strItemCaption As String="")
            _logger.Debug("Entering InitializeSchema")
            ' Schema
            Dim _schema As New Schema

            ' With no name supplied, the schema takes _List.FullName, which is the full name of
            ' this class's type. That fallback depends on InitializeClass having set _List first.
            If Not (String.IsNullOrEmpty(strFullName)) Then
                _schema.Name = strFullName
            Else
                _schema.Name = _List.FullName
            End If

            ' An explicit caption wins. Otherwise the fixed caption "Membership Product View" is
            ' used.
            If Not (String.IsNullOrEmpty(strItemCaption)) Then
                _schema.ItemCaption = strItemCaption
            Else
                _schema.ItemCaption = "Membership Product View"
            End If
            ' TableName together with DatabaseObjectType View ties this schema to the database
            ' view MBR_PRODUCT_VW rather than to a base table.
            _schema.TableName = "MBR_PRODUCT_VW"
            _schema.UsePrimarySearchGroup = True

            _schema.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' PropertyInfo AvailableDate
            Dim AvailableDate_PropertyInfo As New DateValuePropertyInfo
            ' AvailableDate is a DateTime property with no IsRequired and no DefaultValue. Among
            ' the four date properties, only ProductStatusDate is marked required.
            With AvailableDate_PropertyInfo
                .Name = "AvailableDate"
                .ColumnName = "AVAILABLE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Available Date"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With 
            _schema.Add(AvailableDate_PropertyInfo)

            ' PropertyInfo AvailableToOrdersFlag
            Dim AvailableToOrdersFlag_PropertyInfo As New StringValuePropertyInfo
            ' The YES_NO flags in this schema share one shape. Each is a required string with
            ' MaxLength 1 and DefaultValue "Y", so a new row starts with the flag set to "Y".
            With AvailableToOrdersFlag_PropertyInfo
                .Name = "AvailableToOrdersFlag"
                .ColumnName = "AVAILABLE_TO_ORDERS_FLAG"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Available To Orders"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "Y"
                .MinLength = 0
                .MaxLength = 1
            End With 
            _schema.Add(AvailableToOrdersFlag_PropertyInfo)

            ' PropertyInfo CumSoldQuantity
            Dim CumSoldQuantity_PropertyInfo As New StringValuePropertyInfo
            ' CumSoldQuantity is declared as a String with TypeRef QUANTITY. Its limits are
            ' therefore lengths, not values: up to 9 characters, with the default given as the
            ' string "0".
            With CumSoldQuantity_PropertyInfo
                .Name = "CumSoldQuantity"
                .ColumnName = "CUM_SOLD_QTY"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Cum Sold Quantity"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "QUANTITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "0"
                .MinLength = 0
                .MaxLength = 9
            End With 
            _schema.Add(CumSoldQuantity_PropertyInfo)

            ' PropertyInfo DefaultEndMask
            Dim DefaultEndMask_PropertyInfo As New StringValuePropertyInfo
            ' Every property with TypeRef CODE_CODE in this schema has MaxLength 24.
            ' DefaultEndMask is one of the few that is not required.
            With DefaultEndMask_PropertyInfo
                .Name = "DefaultEndMask"
                .ColumnName = "DEFAULT_END_MASK"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Default End Mask"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(DefaultEndMask_PropertyInfo)

            ' PropertyInfo Description
            Dim Description_PropertyInfo As New StringValuePropertyInfo
            ' The Name is Description but the column is DESCR. Lookups by column must use DESCR.
            ' ShortName shares the same TypeRef and 500-character limit but, unlike this property,
            ' is required.
            With Description_PropertyInfo
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 500
            End With 
            _schema.Add(Description_PropertyInfo)

            ' PropertyInfo DescriptionTextId
            Dim DescriptionTextId_PropertyInfo As New StringValuePropertyInfo
            ' DescriptionTextId uses the same NUMERIC_ID TypeRef and 9-character limit as
            ' ProductId. Unlike ProductId, it has no KeyPosition and is not required.
            With DescriptionTextId_PropertyInfo
                .Name = "DescriptionTextId"
                .ColumnName = "DESCRIPTION_TEXT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description Text Id"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 9
            End With 
            _schema.Add(DescriptionTextId_PropertyInfo)

            ' PropertyInfo ExpirationDate
            Dim ExpirationDate_PropertyInfo As New DateValuePropertyInfo
            ' ExpirationDate has the same settings as AvailableDate: optional and with no default.
            With ExpirationDate_PropertyInfo
                .Name = "ExpirationDate"
                .ColumnName = "EXPIRATION_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Expiration Date"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With 
            _schema.Add(ExpirationDate_PropertyInfo)

            ' PropertyInfo LastSoldDate
            Dim LastSoldDate_PropertyInfo As New DateValuePropertyInfo
            ' LastSoldDate is also optional with no default, like the other two unrequired date
            ' properties.
            With LastSoldDate_PropertyInfo
                .Name = "LastSoldDate"
                .ColumnName = "LAST_SOLD_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Last Sold Date"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With 
            _schema.Add(LastSoldDate_PropertyInfo)

            ' PropertyInfo Level1
            Dim Level1_PropertyInfo As New StringValuePropertyInfo
            ' Level1, Level2 and Level3 differ only in Name, Caption and ColumnName. All three are
            ' optional MBR_LEVEL strings of at most 12 characters.
            With Level1_PropertyInfo
                .Name = "Level1"
                .ColumnName = "LEVEL1"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Level1"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 12
            End With 
            _schema.Add(Level1_PropertyInfo)

            ' PropertyInfo Level2
            Dim Level2_PropertyInfo As New StringValuePropertyInfo
            With Level2_PropertyInfo
                .Name = "Level2"
                .ColumnName = "LEVEL2"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Level2"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 12
            End With 
            _schema.Add(Level2_PropertyInfo)

            ' PropertyInfo Level3
            Dim Level3_PropertyInfo As New StringValuePropertyInfo
            With Level3_PropertyInfo
                .Name = "Level3"
                .ColumnName = "LEVEL3"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Level3"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "MBR_LEVEL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 12
            End With 
            _schema.Add(Level3_PropertyInfo)

            ' PropertyInfo LongName
            Dim LongName_PropertyInfo As New StringValuePropertyInfo
            ' LongName allows up to 1000 characters, the largest length limit in this schema, and
            ' it is required.
            With LongName_PropertyInfo
                .Name = "LongName"
                .ColumnName = "LONG_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Long Name"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "PRODUCT_LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 1000
            End With 
            _schema.Add(LongName_PropertyInfo)

            ' PropertyInfo MasterProductFlag
            Dim MasterProductFlag_PropertyInfo As New StringValuePropertyInfo
            ' MasterProductFlag follows the shared YES_NO pattern: required, one character,
            ' default "Y".
            With MasterProductFlag_PropertyInfo
                .Name = "MasterProductFlag"
                .ColumnName = "MASTER_PRODUCT_FLAG"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Product"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "Y"
                .MinLength = 0
                .MaxLength = 1
            End With 
            _schema.Add(MasterProductFlag_PropertyInfo)

            ' PropertyInfo MemberGroup
            Dim MemberGroup_PropertyInfo As New StringValuePropertyInfo
            ' MemberGroup is one of the optional CODE_CODE properties with the shared 24-character
            ' limit.
            With MemberGroup_PropertyInfo
                .Name = "MemberGroup"
                .ColumnName = "MEMBER_GROUP"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Member Group"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(MemberGroup_PropertyInfo)

            ' PropertyInfo OrganizationId
            Dim OrganizationId_PropertyInfo As New StringValuePropertyInfo
            ' OrganizationId and OrganizationUnitId both use the ORG TypeRef with an 8-character
            ' limit and are both required. They map to ORG_ID and ORG_UNIT_ID respectively.
            With OrganizationId_PropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With 
            _schema.Add(OrganizationId_PropertyInfo)

            ' PropertyInfo OrganizationUnitId
            Dim OrganizationUnitId_PropertyInfo As New StringValuePropertyInfo
            With OrganizationUnitId_PropertyInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With 
            _schema.Add(OrganizationUnitId_PropertyInfo)

            ' PropertyInfo PackageDiscountPercent
            Dim PackageDiscountPercent_PropertyInfo As New StringValuePropertyInfo
            ' PackageDiscountPercent is stored as a string of at most 5 characters, with the
            ' string default "0". No numeric range is declared for it, unlike QuantityPerUnit.
            With PackageDiscountPercent_PropertyInfo
                .Name = "PackageDiscountPercent"
                .ColumnName = "PACKAGE_DISCOUNT_PCT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Package Discount Percent"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "PERCENTAGE_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "0"
                .MinLength = 0
                .MaxLength = 5
            End With 
            _schema.Add(PackageDiscountPercent_PropertyInfo)

            ' PropertyInfo ParentProduct
            Dim ParentProduct_PropertyInfo As New StringValuePropertyInfo
            ' ParentProduct shares the PRODUCT_CODE TypeRef and 24-character limit with
            ' ProductCode, and both are required.
            With ParentProduct_PropertyInfo
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(ParentProduct_PropertyInfo)

            ' PropertyInfo PricingMethodCode
            Dim PricingMethodCode_PropertyInfo As New StringValuePropertyInfo
            ' PricingMethodCode and the other required CODE_CODE properties in this schema all
            ' share the 24-character limit and have no DefaultValue.
            With PricingMethodCode_PropertyInfo
                .Name = "PricingMethodCode"
                .ColumnName = "PRICING_METHOD_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Pricing Method"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(PricingMethodCode_PropertyInfo)

            ' PropertyInfo ProductClassCode
            Dim ProductClassCode_PropertyInfo As New StringValuePropertyInfo
            With ProductClassCode_PropertyInfo
                .Name = "ProductClassCode"
                .ColumnName = "PRODUCT_CLASS_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Class"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(ProductClassCode_PropertyInfo)

            ' PropertyInfo ProductCode
            Dim ProductCode_PropertyInfo As New StringValuePropertyInfo
            ' ProductCode is required but carries no KeyPosition. Only ProductId identifies a row
            ' in this schema.
            With ProductCode_PropertyInfo
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(ProductCode_PropertyInfo)

            ' PropertyInfo ProductId
            Dim ProductId_PropertyInfo As New StringValuePropertyInfo
            ' ProductId is the only property given a KeyPosition. With position 1 and no other key
            ' entries, the key is this single column. It is also the property name that
            ' Fill(ProductId) puts into the filter.
            With ProductId_PropertyInfo
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = true
                .IsRequired = true
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 9
            End With 
            _schema.Add(ProductId_PropertyInfo)

            ' PropertyInfo ProductStatusCode
            Dim ProductStatusCode_PropertyInfo As New StringValuePropertyInfo
            With ProductStatusCode_PropertyInfo
                .Name = "ProductStatusCode"
                .ColumnName = "PRODUCT_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Status"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(ProductStatusCode_PropertyInfo)

            ' PropertyInfo ProductStatusDate
            Dim ProductStatusDate_PropertyInfo As New DateValuePropertyInfo
            ' ProductStatusDate is the only DateValuePropertyInfo marked IsRequired. No
            ' DefaultValue is given for it.
            With ProductStatusDate_PropertyInfo
                .Name = "ProductStatusDate"
                .ColumnName = "PRODUCT_STATUS_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Status Date"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With 
            _schema.Add(ProductStatusDate_PropertyInfo)

            ' PropertyInfo ProductTypeCode
            Dim ProductTypeCode_PropertyInfo As New StringValuePropertyInfo
            With ProductTypeCode_PropertyInfo
                .Name = "ProductTypeCode"
                .ColumnName = "PRODUCT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Type"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(ProductTypeCode_PropertyInfo)

            ' PropertyInfo ProductUrl
            Dim ProductUrl_PropertyInfo As New StringValuePropertyInfo
            ' ProductUrl is optional, with a 150-character limit.
            With ProductUrl_PropertyInfo
                .Name = "ProductUrl"
                .ColumnName = "PRODUCT_URL"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Url"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "URL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 150
            End With 
            _schema.Add(ProductUrl_PropertyInfo)

            ' PropertyInfo QuantityPerUnit
            Dim QuantityPerUnit_PropertyInfo As New DecimalValuePropertyInfo
            ' QuantityPerUnit is the only DecimalValuePropertyInfo here. It is bounded by MinValue
            ' and MaxValue (-999999 to 999999) rather than by lengths, and its default is the
            ' number 0, not the string "0".
            With QuantityPerUnit_PropertyInfo
                .Name = "QuantityPerUnit"
                .ColumnName = "QUANTITY_PER_UNIT"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Quantity Per Unit"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = -999999
                .MaxValue = 999999
            End With 
            _schema.Add(QuantityPerUnit_PropertyInfo)

            ' PropertyInfo RecalculateRenewalFlag
            Dim RecalculateRenewalFlag_PropertyInfo As New StringValuePropertyInfo
            ' RecalculateRenewalFlag uses the shared YES_NO settings, defaulting to "Y".
            With RecalculateRenewalFlag_PropertyInfo
                .Name = "RecalculateRenewalFlag"
                .ColumnName = "RECALCULATE_RENEWAL_FLAG"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Recalculate Renewal"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "Y"
                .MinLength = 0
                .MaxLength = 1
            End With 
            _schema.Add(RecalculateRenewalFlag_PropertyInfo)

            ' PropertyInfo RenewableFlag
            Dim RenewableFlag_PropertyInfo As New StringValuePropertyInfo
            ' RenewableFlag is another required one-character YES_NO flag with default "Y".
            With RenewableFlag_PropertyInfo
                .Name = "RenewableFlag"
                .ColumnName = "RENEWABLE_FLAG"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Renewable"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "Y"
                .MinLength = 0
                .MaxLength = 1
            End With 
            _schema.Add(RenewableFlag_PropertyInfo)

            ' PropertyInfo RenewalAllComponentsFlag
            Dim RenewalAllComponentsFlag_PropertyInfo As New StringValuePropertyInfo
            ' The Name says Renewal but the column is RENEW_ALL_COMPONENTS_FLAG. Code that goes by
            ' column name has to use that spelling.
            With RenewalAllComponentsFlag_PropertyInfo
                .Name = "RenewalAllComponentsFlag"
                .ColumnName = "RENEW_ALL_COMPONENTS_FLAG"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Renewal All Componen"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "Y"
                .MinLength = 0
                .MaxLength = 1
            End With 
            _schema.Add(RenewalAllComponentsFlag_PropertyInfo)

            ' PropertyInfo ReturnableFlag
            Dim ReturnableFlag_PropertyInfo As New StringValuePropertyInfo
            ' ReturnableFlag uses the same YES_NO shape as the other flags.
            With ReturnableFlag_PropertyInfo
                .Name = "ReturnableFlag"
                .ColumnName = "RETURNABLE_FLAG"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Returnable"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "Y"
                .MinLength = 0
                .MaxLength = 1
            End With 
            _schema.Add(ReturnableFlag_PropertyInfo)

            ' PropertyInfo ShortName
            Dim ShortName_PropertyInfo As New StringValuePropertyInfo
            ' ShortName has the same TypeRef and 500-character limit as Description, but is
            ' required.
            With ShortName_PropertyInfo
                .Name = "ShortName"
                .ColumnName = "SHORT_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Short Name"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 500
            End With 
            _schema.Add(ShortName_PropertyInfo)

            ' PropertyInfo StandingOrderBackissFlag
            Dim StandingOrderBackissFlag_PropertyInfo As New StringValuePropertyInfo
            ' StandingOrderBackissFlag is a required YES_NO flag with default "Y", mapped to
            ' STANDING_ORDER_BACKISS_FLAG.
            With StandingOrderBackissFlag_PropertyInfo
                .Name = "StandingOrderBackissFlag"
                .ColumnName = "STANDING_ORDER_BACKISS_FLAG"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Standing Order Backiss"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "Y"
                .MinLength = 0
                .MaxLength = 1
            End With 
            _schema.Add(StandingOrderBackissFlag_PropertyInfo)

            ' PropertyInfo SubgroupMasterCustomer
            Dim SubgroupMasterCustomer_PropertyInfo As New StringValuePropertyInfo
            ' This is the only property whose limit is not a literal. MaxLength is read from the
            ' application parameter CUSTOMER_ID_LENGTH under "CUS" each time InitializeSchema
            ' runs. The lookup uses a new BusinessContext, not this collection's. CType converts a
            ' numeric value such as "10" to 10. A value that cannot be converted to Integer makes
            ' InitializeSchema throw InvalidCastException before the schema is added.
            With SubgroupMasterCustomer_PropertyInfo
                .Name = "SubgroupMasterCustomer"
                .ColumnName = "SUBGROUP_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subgroup Master Customer"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS" ,"CUSTOMER_ID_LENGTH" ).ParameterValue,Integer)
            End With 
            _schema.Add(SubgroupMasterCustomer_PropertyInfo)

            ' PropertyInfo SubgroupSubCustomer
            Dim SubgroupSubCustomer_PropertyInfo As New StringValuePropertyInfo
            ' SubgroupSubCustomer is optional, with TypeRef SUB_SEQUENCE and a fixed 5-character
            ' limit.
            With SubgroupSubCustomer_PropertyInfo
                .Name = "SubgroupSubCustomer"
                .ColumnName = "SUBGROUP_SUB_CUST"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subgroup Sub Customer"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 5
            End With 
            _schema.Add(SubgroupSubCustomer_PropertyInfo)

            ' PropertyInfo Subsystem
            Dim Subsystem_PropertyInfo As New StringValuePropertyInfo
            ' Subsystem is required and limited to 4 characters.
            With Subsystem_PropertyInfo
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 4
            End With 
            _schema.Add(Subsystem_PropertyInfo)

            ' PropertyInfo UnitOfMeasureCode
            Dim UnitOfMeasureCode_PropertyInfo As New StringValuePropertyInfo
            ' UnitOfMeasureCode is a required CODE_CODE property with the shared 24-character
            ' limit.
            With UnitOfMeasureCode_PropertyInfo
                .Name = "UnitOfMeasureCode"
                .ColumnName = "UNIT_OF_MEASURE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Unit Of Measure"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With 
            _schema.Add(UnitOfMeasureCode_PropertyInfo)

            ' PropertyInfo YtdSoldQuantity
            Dim YtdSoldQuantity_PropertyInfo As New StringValuePropertyInfo
            ' YtdSoldQuantity mirrors CumSoldQuantity: a required string of up to 9 characters
            ' with QUANTITY TypeRef and default "0".
            With YtdSoldQuantity_PropertyInfo
                .Name = "YtdSoldQuantity"
                .ColumnName = "YTD_SOLD_QTY"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ytd Sold Quantity"
                .IsValueType = true
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "QUANTITY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = "0"
                .MinLength = 0
                .MaxLength = 9
            End With 
            _schema.Add(YtdSoldQuantity_PropertyInfo)

            ' The schema is added only after all property infos are attached, so Schemas never
            ' receives a partly built schema from this method. Each call adds another Schema
            ' object, because this code does not check for an existing one.
            Me.Schemas.Add(_schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns property descriptors for the item type without needing an instance. The item
        ''' interface is first mapped through App.GetAPITypeForInterface. If that type exposes its
        ''' own public static PropertyDescriptors method, that method's result is used; otherwise
        ''' standard TypeDescriptor reflection is used.
        ''' </summary>
        Public Shared Function PropertyDescriptors() as PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection
            Dim TypeToReflect As Type = App.GetAPITypeForInterface(GetType(MembershipProductView)) 

            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
            ' of the resolved type be found too. GetMethod by name alone raises
            ' AmbiguousMatchException if more than one such overload is visible.
            Dim method As Reflection.MethodInfo = TypeToReflect.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' The fallback uses System.ComponentModel's TypeDescriptor, which reports the
                ' properties of the resolved type.
                pdc = TypeDescriptor.GetProperties(TypeToReflect)
            Else
                ' Invoke receives no target and no arguments, so the found method must be static
                ' and parameterless. A method that takes parameters raises
                ' TargetParameterCountException, and a return value that is not a
                ' PropertyDescriptorCollection fails the CType cast.
                pdc = CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection) 
            End If
            Return pdc
        End Function

        #End Region 'METHODS
    End Class

End Namespace

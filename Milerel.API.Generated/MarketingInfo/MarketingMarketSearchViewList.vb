' Holds a list of MarketingMarketSearchView items read from the MKT_MARKET_SEARCH_VW database
' view, built on BusinessObjectCollection. InitializeClass records the list and item interface
' types and resolves their concrete API types through [Global].App. InitializeSchema then builds
' one Schema that maps each property to its column, type reference, length or value range and code
' lookup, and registers it in Schemas. The typed Item, Add, Remove and Expand members log, hand
' their work to the base collection and narrow the result to this item type. Find and FindAll cast
' the output of Expand() and filter it with a predicate, and Fill(Rownumber) swaps the base filter
' for a single Rownumber criterion before filling.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.Logging

Namespace MarketingInfo
    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below, and Bindable and
    ''' ListBindable from System.ComponentModel mark the class as usable as a data-binding list
    ''' source.
    ''' </summary>
    <Serializable()> _
    <DescriptionAttribute("MarketingMarketSearchViewList")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class MarketingMarketSearchViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves the whole class. InitializeClass and InitializeSchema log plain
        ''' messages, while the public members also pass BusinessContext with each Debug entry.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor does no work of its own and passes its arguments unchanged to the
        ''' matching BusinessObjectCollection constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit identifiers are passed to the base in this
        ''' order.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds a named list under a parent business object. The name given here is kept by
        ''' InitializeClass, because the default name is applied only when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor that lets the serialized state be read back through the base
        ''' class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the identity that the rest of the class depends on. InitializeSchema reads
        ''' _List.FullName for its default schema name, so _List must already be set here before a
        ''' schema is built without an explicit name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty Name is replaced with the default, so a name that is already set is
            ' kept.
            If (Me.Name.Length = 0) Then
                Name = "MarketingMarketSearchViewList"
            End If
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MarketingInfo
            ' _List and _Item hold the interface types. The two GetAPITypeForInterface calls map
            ' them to the concrete types registered with the application, so _ListType and
            ' _ItemType can differ from them.
            _List = GetType(MarketingMarketSearchViewList)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(MarketingMarketSearchView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer to return the typed item. An out-of-range index returns Nothing
        ''' and does not throw: with Count = 3, indexes 0 to 2 return items, while -1 or 3 return
        ''' Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Int32) As MarketingMarketSearchView
            Get
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    ' CType throws InvalidCastException if the stored element is not a
                    ' MarketingMarketSearchView.
                    Return CType(MyBase.Item(nIndex), MarketingMarketSearchView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item that matches, or Nothing when none matches or the expanded list
        ''' is empty.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of MarketingMarketSearchView)) As MarketingMarketSearchView
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MarketingMarketSearchView))")

            ' The null check runs before Expand(), so a missing predicate fails at once and no
            ' expansion takes place.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim listCast = Expand()
            ' Select and Where are evaluated lazily, so FirstOrDefault stops casting and testing
            ' at the first item the predicate accepts.
            Return listCast.Select(Of MarketingMarketSearchView)(Function(obj) CType(obj, MarketingMarketSearchView)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns every matching item in expanded-list order. When nothing matches, the result is
        ''' a new empty List, never Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of MarketingMarketSearchView)) As List(Of MarketingMarketSearchView)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MarketingMarketSearchView))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the list returned by Expand(), and Expand() is called again on
            ' each call.
            Dim listCast = Expand()
            Return listCast.Select(Of MarketingMarketSearchView)(Function(obj) CType(obj, MarketingMarketSearchView)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload logs, then passes its arguments, including append, to the base
        ''' unchanged. Each declares this list type as its return type, so callers get the typed
        ''' collection.
        ''' </summary>
        Public Overloads Function Expand() As MarketingMarketSearchViewList
            _logger.Debug(BusinessContext, "Executing Expand()")

            Return MyBase.Expand()
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As MarketingMarketSearchViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            Return MyBase.Expand(newFilter)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MarketingMarketSearchViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Loads the rows for one Rownumber. Rownumber is the only key property declared in
        ''' InitializeSchema. Derived classes may override this method.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal Rownumber As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal Rownumber As Long)")

            ' Reset runs first so that criteria left from earlier filtering do not combine with
            ' the new Rownumber criterion.
            MyBase.Filter.Reset()

            ' The filter value is text. For example, Rownumber 42 is added as "42" under the
            ' property name Rownumber, not the column name RowNumber.
            MyBase.Filter.Add("Rownumber", CStr(Rownumber))
            Fill()
        End Sub

        ''' <summary>
        ''' Returns the index of the new item on the assumption that the base appends it at the end.
        ''' With 4 items before the call, Count becomes 5 and 4 is returned.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As MarketingMarketSearchView) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MarketingInfo.MarketingMarketSearchView)")

            MyBase.Add(Item)
            Return (Me.Count - 1)
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, and returns that item typed as
        ''' MarketingMarketSearchView.
        ''' </summary>
        Public Overridable Overloads Function Add() As MarketingMarketSearchView
            _logger.Debug(BusinessContext, "Executing Add()")

            Return MyBase.Add()
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As MarketingMarketSearchView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MarketingInfo.MarketingMarketSearchView)")

            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the single schema for this list. A non-empty strFullName or strItemCaption
        ''' overrides the default. An empty string or Nothing falls back to _List.FullName and the
        ''' fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim sch As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                sch.Name = strFullName
            Else
                sch.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                sch.ItemCaption = strItemCaption
            Else
                sch.ItemCaption = "Marketing Market Search View"
            End If

            ' The schema targets a database view, and DatabaseObjectType below records this.
            sch.TableName = "MKT_MARKET_SEARCH_VW"

            sch.UsePrimarySearchGroup = True

            sch.DatabaseObjectType = DatabaseObjectTypeEnum.View

            'Initialize Properties
            Dim pLongValuePropertyInfo As LongValuePropertyInfo

            ' Rownumber is the only property with a KeyPosition (1), which makes it the key used
            ' by Fill(Rownumber). Its accepted range is ±999999999, even though the column type
            ' reference is bigint.
            pLongValuePropertyInfo = New LongValuePropertyInfo()

            With pLongValuePropertyInfo
                .Name = "Rownumber"
                .ColumnName = "RowNumber"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Rownumber"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "bigint"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinValue = -999999999
                .MaxValue = 999999999

            End With
            sch.Add(pLongValuePropertyInfo)

            ' The organization and organization unit identifiers share the ORG type reference and
            ' accept from 0 to 8 characters.
            Dim pStringValuePropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()

            With pStringValuePropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8

            End With
            sch.Add(pStringValuePropertyInfo)

            Dim pStringValuePropertyInfo1 As StringValuePropertyInfo = New StringValuePropertyInfo()

            With pStringValuePropertyInfo1
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8

            End With
            sch.Add(pStringValuePropertyInfo1)

            Dim pStringValuePropertyInfo2 As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' MarketCode, ParentProduct and ProductCode each allow up to 24 characters, and
            ' Description allows up to 255.
            With pStringValuePropertyInfo2
                .Name = "MarketCode"
                .ColumnName = "MARKET_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Market Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 24

            End With
            sch.Add(pStringValuePropertyInfo2)

            Dim pStringValuePropertyInfo3 As StringValuePropertyInfo = New StringValuePropertyInfo()

            With pStringValuePropertyInfo3
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 255

            End With
            sch.Add(pStringValuePropertyInfo3)

            ' ActiveFlag uses the YES_NO type reference and gets no length or range limits.
            Dim pBooleanValuePropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()

            With pBooleanValuePropertyInfo
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            sch.Add(pBooleanValuePropertyInfo)

            ' The three date properties (ValidFrom, ValidTo, MarketDate) set no minimum or
            ' maximum.
            Dim pDateValuePropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()

            With pDateValuePropertyInfo
                .Name = "ValidFrom"
                .ColumnName = "VALID_FROM"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Valid From"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            sch.Add(pDateValuePropertyInfo)

            Dim pDateValuePropertyInfo1 As DateValuePropertyInfo = New DateValuePropertyInfo()

            With pDateValuePropertyInfo1
                .Name = "ValidTo"
                .ColumnName = "VALID_TO"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Valid To"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            sch.Add(pDateValuePropertyInfo1)

            Dim pDateValuePropertyInfo2 As DateValuePropertyInfo = New DateValuePropertyInfo()

            With pDateValuePropertyInfo2
                .Name = "MarketDate"
                .ColumnName = "MARKET_DATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Market Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            sch.Add(pDateValuePropertyInfo2)

            Dim pStringValuePropertyInfo4 As StringValuePropertyInfo = New StringValuePropertyInfo()

            With pStringValuePropertyInfo4
                .Name = "AgencyMasterCustomer"
                .ColumnName = "AGENCY_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Agency Master Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                ' This maximum length is read from the cached application parameter CUS /
                ' CUSTOMER_ID_LENGTH each time the schema is built, using a fresh BusinessContext.
                ' CInt throws if the parameter value is not numeric, and the exception aborts
                ' InitializeSchema before the schema is registered.
                .MaxLength = CInt(CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)

            End With
            sch.Add(pStringValuePropertyInfo4)

            Dim pIntegerValuePropertyInfo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()

            With pIntegerValuePropertyInfo
                .Name = "AgencySubcustomer"
                .ColumnName = "AGENCY_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Agency Subcustomer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' The agency subcustomer is limited to the range 0 to 999.
                .MinValue = 0
                .MaxValue = 999

            End With
            sch.Add(pIntegerValuePropertyInfo)

            Dim pDecimalValuePropertyInfo As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()

            With pDecimalValuePropertyInfo
                .Name = "MarketingCost"
                .ColumnName = "MARKETING_COST"
                .Type = GetType(Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Marketing Cost"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                ' The marketing cost range is ±9999999999999.99, which allows two decimal places.
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D

            End With
            sch.Add(pDecimalValuePropertyInfo)

            Dim pStringValuePropertyInfo5 As StringValuePropertyInfo = New StringValuePropertyInfo()

            With pStringValuePropertyInfo5
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 4

            End With
            sch.Add(pStringValuePropertyInfo5)

            Dim pStringValuePropertyInfo6 As StringValuePropertyInfo = New StringValuePropertyInfo()

            With pStringValuePropertyInfo6
                .Name = "ParentProduct"
                .ColumnName = "PARENT_PRODUCT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parent Product"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 24

            End With
            sch.Add(pStringValuePropertyInfo6)

            Dim pStringValuePropertyInfo7 As StringValuePropertyInfo = New StringValuePropertyInfo()

            With pStringValuePropertyInfo7
                .Name = "ProductCode"
                .ColumnName = "PRODUCT_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False

                .Unicode = False
                .TypeRef = "PRODUCT_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 24

            End With
            sch.Add(pStringValuePropertyInfo7)

            ' The three code properties use the generated AppCodeLookup. Each one passes Subsystem
            ' "MKT" and its own Type ("DEPARTMENT", "CAMPAIGN" or "PROMOTION") as lookup
            ' parameters, and none sets a length limit.
            Dim pCodePropertyInfo As CodePropertyInfo = New CodePropertyInfo()

            With pCodePropertyInfo
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.LookupGenerated
                .LookupName = "AppCodeLookup"
                .Name = "DepartmentCode"
                .ColumnName = "DEPARTMENT_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Department Code"
                .IsValueType = True

                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "MKT", False))
                .Parameters.Add(New CodeParameter("Type", "DEPARTMENT", False))

            End With
            sch.Add(pCodePropertyInfo)

            Dim pCodePropertyInfo1 As CodePropertyInfo = New CodePropertyInfo()

            With pCodePropertyInfo1
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.LookupGenerated
                .LookupName = "AppCodeLookup"
                .Name = "CampaignCode"
                .ColumnName = "CAMPAIGN_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Campaign Code"
                .IsValueType = True

                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "MKT", False))
                .Parameters.Add(New CodeParameter("Type", "CAMPAIGN", False))

            End With
            sch.Add(pCodePropertyInfo1)

            Dim pCodePropertyInfo2 As CodePropertyInfo = New CodePropertyInfo()

            With pCodePropertyInfo2
                .LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.LookupGenerated
                .LookupName = "AppCodeLookup"
                .Name = "PromotionCode"
                .ColumnName = "PROMOTION_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Promotion Code"
                .IsValueType = True

                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "MKT", False))
                .Parameters.Add(New CodeParameter("Type", "PROMOTION", False))

            End With
            sch.Add(pCodePropertyInfo2)

            ' The schema is added to Schemas only after all its properties are in place. If an
            ' earlier step throws, no schema is registered.
            Schemas.Add(sch)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Gives property descriptors for the concrete item type without needing an instance. If
        ''' that type exposes a public static PropertyDescriptors method, including an inherited
        ''' one, its result is returned. Otherwise the result comes from
        ''' TypeDescriptor.GetProperties on the type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(MarketingMarketSearchView))
            ' GetMethod throws AmbiguousMatchException if more than one public static
            ' PropertyDescriptors overload is visible on the item type.
            Dim propMethod As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

            If propMethod Is Nothing Then
                Return TypeDescriptor.GetProperties(apiType)
            Else
                ' The method is invoked with no instance and no arguments, so it must be static
                ' and take no parameters. Its result is cast to PropertyDescriptorCollection.
                Return CType(propMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace

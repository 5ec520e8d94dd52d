' Keeps a typed collection of INV610Upload business objects backed by the INV610_UPLOAD table, and
' describes that table's columns to the base collection. The constructors only forward to
' BusinessObjectCollection. InitializeClass records the list and item types. InitializeSchema
' reads _List when no full name is given, so it depends on InitializeClass having set _List first.
' Loading by key goes through Fill(ReportingJobId, OrderNumber, OrderLineNumber), which filters on
' the same three properties that the schema marks as key positions 1 to 3. Find and FindAll search
' the collection returned by Expand(), cast to the item type, so callers never handle raw
' BusinessObject values.
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace InventoriedProductInfo

    ''' <summary>
    ''' Serializable is paired with the SerializationInfo constructor below so a serialized
    ''' collection can be rebuilt. Bindable and ListBindable expose the collection to data-binding
    ''' designers.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("INV610Uploads")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class INV610Uploads
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance of the class. It is used only for Debug tracing of method entry
        ''' and exit, and for calls that carry the current BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        ''' <summary>
        ''' Each constructor only forwards to the base, so any setup such as InitializeClass or
        ''' InitializeSchema is driven from there, not from here.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit ids to the base unchanged.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates a named collection under a parent object. A non-empty name survives
        ''' InitializeClass, which fills in a default only when Name is empty.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; it adds no state of its own, because every field it could
        ''' restore lives in the base.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the identity the base collection uses: instance name, namespace, and the interface
        ''' and resolved types for both the list and its items.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Name.Length = 0 Then Name = "INV610Uploads"              'this is the 'instance name' 
            MilerelNamespace = NamespaceEnum.InventoriedProductInfo
            ' _List and _Item hold the interface types, and _ListType and _ItemType hold whatever
            ' App.GetAPITypeForInterface returns for them. InitializeSchema later uses
            ' _List.FullName as the default schema name.
            _List = GetType(INV610Uploads)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(INV610Upload)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Typed indexer that returns Nothing instead of throwing when the index is out of range.
        ''' For example, with Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing.
        ''' Because it Shadows the base member, code holding a base-typed reference still calls the
        ''' base indexer.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Int32) As InventoriedProductInfo.INV610Upload
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), InventoriedProductInfo.INV610Upload)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item in Expand() that satisfies Match, or Nothing when none does. A
        ''' null predicate is rejected up front with ArgumentNullException instead of failing inside
        ''' the lambda. Expand() is called again on every search, and DirectCast throws
        ''' InvalidCastException if any element is not an INV610Upload.
        ''' </summary>
        Public Shadows Function Find(Match As System.Predicate(Of InventoriedProductInfo.INV610Upload)) As InventoriedProductInfo.INV610Upload
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of INV610Upload))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Return Me.Expand().Select(Function(obj) DirectCast(obj, InventoriedProductInfo.INV610Upload)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same search as Find but collects every match into a new List. When nothing matches, the
        ''' result is an empty list, not Nothing. The list is separate from this collection, so
        ''' adding to it or removing from it leaves the collection unchanged.
        ''' </summary>
        Public Shadows Function FindAll(Match As System.Predicate(Of InventoriedProductInfo.INV610Upload)) As System.Collections.Generic.List(Of InventoriedProductInfo.INV610Upload)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of INV610Upload))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Return Me.Expand().Select(Function(obj) DirectCast(obj, InventoriedProductInfo.INV610Upload)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload only logs and returns the base result, so callers receive it typed
        ''' as INV610Uploads.
        ''' </summary>
        Public Shadows Function Expand() As InventoriedProductInfo.INV610Uploads
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        ''' <summary>
        ''' Forwards the new filter to the base Expand unchanged.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As InventoriedProductInfo.INV610Uploads
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function


        ''' <summary>
        ''' Forwards both the filter and the append flag to the base Expand unchanged.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As InventoriedProductInfo.INV610Uploads
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Loads the rows matching one full key. Filter.Reset runs first so criteria left from an
        ''' earlier Fill or Filter.Add are not combined with the new ones. Each value is added as a
        ''' string: Fill(42, "A100", 2D) filters on ReportingJobId "42", OrderNumber "A100" and
        ''' OrderLineNumber "2". CStr formats the Decimal with the current culture, so 2.5 may
        ''' become "2,5" under some locales.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ReportingJobId As Long, OrderNumber As String, OrderLineNumber As Decimal)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ReportingJobId As Long,ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
            Filter.Reset()
            Filter.Add("ReportingJobId", CStr(ReportingJobId))
            Filter.Add("OrderNumber", OrderNumber)
            Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
            Fill()
        End Sub


#Region "Collection Methods"

        ''' <summary>
        ''' Converts the item to BusinessObject so overload resolution picks the BusinessObject Add
        ''' overload instead of calling this method again. It returns Count - 1, which is the new
        ''' item's index when that overload appends to the end.
        ''' </summary>
        Public Overridable Overloads Function Add(Item As InventoriedProductInfo.INV610Upload) As Integer 'override this if you want to provide custom code to validate an added  item before it is added
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As InventoriedProductInfo.INV610Upload)")
            Me.Add(CType(Item, BusinessObject))
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a fresh item, and returns it as an INV610Upload.
        ''' </summary>
        Public Overridable Overloads Function Add() As InventoriedProductInfo.INV610Upload 'override this if you want to provide custom code to validate an added  item before it is added
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        ''' <summary>
        ''' Only logs and delegates; any check on whether the item belongs to this collection is
        ''' left to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(Item As InventoriedProductInfo.INV610Upload)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As InventoriedProductInfo.INV610Upload)")
            MyBase.Remove(Item)
        End Sub
#End Region

        ''' <summary>
        ''' Builds one Schema describing every mapped column, then appends it to the base Schemas.
        ''' Empty or null arguments fall back to _List.FullName for the name and "INV610 Upload" for
        ''' the caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As New Milerel.API.Core.Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "INV610 Upload"
            End If

            ' Points the schema at a table rather than another database object type, and turns on
            ' the primary search group.
            oSchema.TableName = "INV610_UPLOAD"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
            ' The audit pair AddedBy/AddedOn is required and has defaults, while
            ' ChangedBy/ChangedOn further down is optional and has none. AddedBy defaults to
            ' "user_name" and is limited to 20 characters.
            Dim addedBy_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "AddedBy", _
                    .ColumnName = "ADDOPER", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Added By", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "USER_ID", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .DefaultValue = "user_name", _
                    .MinLength = 0, _
                    .MaxLength = 20 _
                   }
            oSchema.Add(addedBy_prop)
            ' Date.Today is evaluated once, when this schema is built. A schema kept alive past
            ' midnight therefore still defaults AddedOn to the day it was created.
            Dim addedOn_prop As New DateValuePropertyInfo With _
                { _
                    .Name = "AddedOn", _
                    .ColumnName = "ADDDATE", _
                    .Type = GetType(Date), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Added On", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "datetime", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .DefaultValue = Date.Today.Date _
                   }
            oSchema.Add(addedOn_prop)
            Dim changedBy_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "ChangedBy", _
                    .ColumnName = "MODOPER", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Changed By", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "USER_ID", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 20 _
                   }
            oSchema.Add(changedBy_prop)
            Dim changedOn_prop As New DateValuePropertyInfo With _
                { _
                    .Name = "ChangedOn", _
                    .ColumnName = "MODDATE", _
                    .Type = GetType(Date), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Changed On", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "datetime", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
                   }
            oSchema.Add(changedOn_prop)
            ' Required, defaults to 0, and is bounded to plus or minus 999999999999.
            Dim concurrencyId_prop As New LongValuePropertyInfo With _
                { _
                    .Name = "ConcurrencyId", _
                    .ColumnName = "CONCURRENCY_ID", _
                    .Type = GetType(Long), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Concurrency Id", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "CONCURRENCY_ID", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .DefaultValue = 0, _
                    .MinValue = -999999999999, _
                    .MaxValue = 999999999999 _
                   }
            oSchema.Add(concurrencyId_prop)
            ' ErrorText is the only free-text column that is not required; it allows up to 8000
            ' characters.
            Dim errorText_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "ErrorText", _
                    .ColumnName = "ERROR_TEXT", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Error Text", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 8000 _
                   }
            oSchema.Add(errorText_prop)
            ' The key is ReportingJobId (position 1), OrderNumber (2) and OrderLineNumber (3).
            ' These are the same three values Fill(ReportingJobId, OrderNumber, OrderLineNumber)
            ' filters on. Line numbers are Decimals from 0 to 999.
            Dim orderLineNumber_prop As New DecimalValuePropertyInfo With _
                { _
                    .Name = "OrderLineNumber", _
                    .ColumnName = "ORDER_LINE_NO", _
                    .Type = GetType(Decimal), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Order Line Number", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .KeyPosition = 3, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "numeric", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinValue = 0, _
                    .MaxValue = 999 _
                   }
            oSchema.Add(orderLineNumber_prop)
            ' Second key part; required, at most 10 characters.
            Dim orderNumber_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "OrderNumber", _
                    .ColumnName = "ORDER_no", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Order Number", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .KeyPosition = 2, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "ORDER_NO", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 10 _
                   }
            oSchema.Add(orderNumber_prop)
            ' Stored as a Long between 0 and 9999999999, so negative quantities fall outside the
            ' declared range.
            Dim orderQuantity_prop As New LongValuePropertyInfo With _
                { _
                    .Name = "OrderQuantity", _
                    .ColumnName = "ORDER_QTY", _
                    .Type = GetType(Long), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Order Quantity", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "QUANTITY", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinValue = 0, _
                    .MaxValue = 9999999999 _
                   }
            oSchema.Add(orderQuantity_prop)
            ' ParentProduct and ProductCode share the same type reference and the same
            ' 24-character limit.
            Dim parentProduct_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "ParentProduct", _
                    .ColumnName = "PARENT_PRODUCT", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Parent Product", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "PRODUCT_CODE", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 24 _
                   }
            oSchema.Add(parentProduct_prop)
            Dim productCode_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "ProductCode", _
                    .ColumnName = "PRODUCT_CODE", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Product Code", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "PRODUCT_CODE", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 24 _
                   }
            oSchema.Add(productCode_prop)
            ' First key part, from 0 to 999999999999.
            Dim reportingJobId_prop As New LongValuePropertyInfo With _
                { _
                    .Name = "ReportingJobId", _
                    .ColumnName = "TRS_JOB_ID", _
                    .Type = GetType(Long), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Reporting Job Id", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .KeyPosition = 1, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "NUMERIC_ID", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinValue = 0, _
                    .MaxValue = 999999999999 _
                   }
            ' Marked read-only on update, so once a row exists its job id cannot be changed
            ' through this property.
            reportingJobId_prop.IsReadOnly.OnUpdate = True
            oSchema.Add(reportingJobId_prop)
            Dim shipDate_prop As New DateValuePropertyInfo With _
                { _
                    .Name = "ShipDate", _
                    .ColumnName = "SHIP_DATE", _
                    .Type = GetType(Date), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Ship Date", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "datetime", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
                   }
            oSchema.Add(shipDate_prop)
            ' Unlike the other lengths, MaxLength is not a constant; it is read from a cached
            ' application parameter each time the schema is built. CInt throws if that parameter's
            ' value is not numeric, which would stop InitializeSchema partway through.
            Dim shipMasterCustomerId_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "ShipMasterCustomerId", _
                    .ColumnName = "SHIP_MASTER_CUSTOMER_ID", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Ship Master Customer Id", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsAvailableforAdvancedSearch = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "CUSTOMER_ID", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) _
                   }
            oSchema.Add(shipMasterCustomerId_prop)
            ' Integer from 0 to 999, paired with ShipMasterCustomerId. Both are available for
            ' advanced search.
            Dim shipSubCustomerId_prop As New IntegerValuePropertyInfo With _
                { _
                    .Name = "ShipSubCustomerId", _
                    .ColumnName = "SHIP_SUB_CUSTOMER_ID", _
                    .Type = GetType(Integer), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Ship Sub Customer Id", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsAvailableforAdvancedSearch = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "SUB_SEQUENCE", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinValue = 0, _
                    .MaxValue = 999 _
                   }
            oSchema.Add(shipSubCustomerId_prop)
            ' ShipViaCode is the only string column here with MinLength 1, so an empty value falls
            ' below its declared minimum.
            Dim shipViaCode_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "ShipViaCode", _
                    .ColumnName = "SHIP_VIA_CODE", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Ship Via", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "CODE_CODE", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinLength = 1, _
                    .MaxLength = 24 _
                   }
            oSchema.Add(shipViaCode_prop)
            ' Required, and uses the same 8000-character varchar limit as ErrorText.
            Dim trackingNumber_prop As New StringValuePropertyInfo With _
                { _
                    .Name = "TrackingNumber", _
                    .ColumnName = "TRACKING_NO", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Tracking Number", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 8000 _
                   }
            oSchema.Add(trackingNumber_prop)
            ' Code property whose valid values come from the AppCodeLookup lookup. The two
            ' parameters added below narrow that lookup to subsystem "INV" and type
            ' "RECORD_STATUS".
            Dim recordStatusCode_prop As New CodePropertyInfo With _
                { _
                    .LookupType = LookupConfigType.AppCode, _
                    .LookupName = "AppCodeLookup", _
                    .Name = "RecordStatusCode", _
                    .ColumnName = "RECORD_STATUS_CODE", _
                    .Type = GetType(String), _
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code, _
                    .Caption = "Record Status Code", _
                    .IsValueType = True, _
                    .IsRequired = True, _
                    .IsAvailableforAdvancedSearch = True, _
                    .Unicode = False, _
                    .TypeRef = "CODE_CODE", _
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
                   }
            recordStatusCode_prop.Parameters.Add(New CodeParameter("Subsystem", "INV", False))
            recordStatusCode_prop.Parameters.Add(New CodeParameter("Type", "RECORD_STATUS", False))
            oSchema.Add(recordStatusCode_prop)
            ' Added only after every property is in place, so the base never sees a partly built
            ' schema from this method.
            MyBase.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Returns the property descriptors for the resolved item type. If that type, or a base
        ''' type thanks to FlattenHierarchy, has a public shared PropertyDescriptors method, its
        ''' result is returned. Otherwise the standard TypeDescriptor properties are used. Invoke
        ''' passes no arguments, so the method found must take none. GetMethod by name alone throws
        ''' AmbiguousMatchException if more than one overload matches.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim theType As Type = App.GetAPITypeForInterface(GetType(InventoriedProductInfo.INV610Upload))
            Dim methodInfo As System.Reflection.MethodInfo = _
                theType.GetMethod("PropertyDescriptors", _
                System.Reflection.BindingFlags.Public _
                Or System.Reflection.BindingFlags.FlattenHierarchy _
                Or System.Reflection.BindingFlags.Static)
            If (methodInfo Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(theType)
            Else
                Return CType(methodInfo.Invoke(Nothing, Nothing), Global.System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace

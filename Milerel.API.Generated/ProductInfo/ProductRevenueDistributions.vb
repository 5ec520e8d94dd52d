' Provides a typed collection of product revenue distribution rows from the
' PRODUCT_REVENUE_DISTRIBUTION table, built on the untyped BusinessObjectCollection base.
' InitializeClass records the declared list and item types and resolves their runtime types
' through App. InitializeSchema then describes every column, its limits and the four-part key that
' Fill turns into a filter. Indexing, search, expand, add and remove calls forward to the base
' collection and cast between BusinessObject and the typed classes, so a base object of another
' type raises an invalid cast. PropertyDescriptors gives data-binding code the item's property
' list without needing an instance.
Imports System
Imports System.Data
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Collections.Generic

Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS.Entities
Imports TIMSS.Shared


Namespace ProductInfo

    ''' <summary>
    ''' Serializable goes with the SerializationInfo constructor below. Bindable and ListBindable
    ''' mark the collection as usable by data-binding designers.
    ''' </summary>
    <Serializable(), _
     Description("ProductRevenueDistributions"), _
     Bindable(True), _
     ListBindable(True) _
    >
    Public Class ProductRevenueDistributions
        Inherits BusinessObjectCollection

        #Region " Initialization "

            ''' <summary>
            ''' One logger is shared by every instance. The collection methods log with
            ''' BusinessContext attached, while the initialization methods log without it.
            ''' </summary>
            Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

            ''' <summary>
            ''' Has no body, so VB implicitly runs the base parameterless constructor and this class
            ''' sets nothing more here.
            ''' </summary>
            Public Sub New()
            End Sub

            ''' <summary>
            ''' Passes the user, organization and organization-unit identifiers to the base
            ''' constructor unchanged. This class keeps no copy of them.
            ''' </summary>
            Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
                MyBase.New(UserId, OrgId, OrgUnitId)
            End Sub

            ''' <summary>
            ''' Used when the collection belongs to a parent business object. The Name given here
            ''' survives InitializeClass, which replaces it only when it is empty.
            ''' </summary>
            Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
                MyBase.New(Name, ParentObject)
            End Sub

            ''' <summary>
            ''' Deserialization constructor. All restoring of state is left to the base.
            ''' </summary>
            Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub

            ' Sub:       InitializeClass
            ' Purpose:   Called by each constructor to initialize the class.
            Protected Overrides Sub InitializeClass()
                _logger.Debug("Entering InitializeClass()")

                ' Only an empty name gets the default, so a name supplied through the
                ' Name/ParentObject constructor is kept.
                If (Me.Name.Length = 0) Then
                    Me.Name = "ProductRevenueDistributions"
                End If

                Me.MilerelNamespace = NamespaceEnum.ProductInfo

                ' Set List & Item types
                _List = GetType(ProductRevenueDistributions)
                ' _ListType and _ItemType hold the types App returns for the declared _List and
                ' _Item types. InitializeSchema reads _List.FullName when it gets no name, so
                ' _List must be set before a schema is built without one.
                _ListType = [Global].App.GetAPITypeForInterface(_List)
                _Item = GetType(ProductRevenueDistribution)
                _ItemType = [Global].App.GetAPITypeForInterface(_Item)

                _logger.Debug("Exiting InitializeClass()")
            End Sub

        #End Region

        #Region " Collection Methods "

            ''' <summary>
            ''' Shadows the base indexer with a typed one, and an out-of-range index returns Nothing
            ''' instead of throwing. For example, with Count = 3, indexes 0 to 2 return items, while
            ''' 3 or -1 return Nothing.
            ''' </summary>
            Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ProductRevenueDistribution
                Get
                    If (nIndex >= 0 And nIndex < Me.Count) Then
                        ' CType throws InvalidCastException if the base holds an object of another
                        ' type at that index.
                        Return CType(MyBase.Item(nIndex), ProductRevenueDistribution)
                    Else
                        Return Nothing
                    End If
                End Get
            End Property

            ''' <summary>
            ''' Returns the first item, in the order of the expanded collection, for which Match
            ''' returns True. Returns Nothing when no item matches.
            ''' </summary>
            Public Function Find(ByVal Match As Predicate(Of ProductRevenueDistribution)) As ProductRevenueDistribution
                _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductRevenueDistribution))")

                ' Checked before Expand runs, so a Nothing predicate raises ArgumentNullException
                ' without doing any expansion work.
                If Match Is Nothing Then
                    Throw New ArgumentNullException("Match")
                End If

                ' Searches the collection that Expand returns, not this instance's items directly.
                Dim objects = Expand()

                ' The LINQ chain is lazy and FirstOrDefault stops at the first match, so later
                ' elements are neither cast nor tested. DirectCast throws only if an element it
                ' reaches is not a ProductRevenueDistribution.
                Return objects.Select(Function(obj) DirectCast(obj, ProductRevenueDistribution)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
            End Function

            ''' <summary>
            ''' Runs the same search as Find but collects every match into a new List. With no
            ''' matches it returns an empty list, never Nothing.
            ''' </summary>
            Public Function FindAll(ByVal Match As Predicate(Of ProductRevenueDistribution)) As System.Collections.Generic.List(Of ProductRevenueDistribution)
                _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductRevenueDistribution))")

                If Match Is Nothing Then
                    Throw New ArgumentNullException("Match")
                End If

                Dim objects = Expand()

                ' Unlike Find, every element is cast and tested here, so a single element of
                ' another type makes the whole call throw.
                Return objects.Select(Function(obj) DirectCast(obj, ProductRevenueDistribution)).Where(Function(obj) Match.Invoke(obj)).ToList()
            End Function

            #Region " Expand "

                ''' <summary>
                ''' Typed wrapper over the base Expand. The CType cast throws InvalidCastException
                ''' if the base returns something other than a ProductRevenueDistributions.
                ''' </summary>
                Public Overloads Function Expand() As ProductRevenueDistributions
                    _logger.Debug(BusinessContext, "Executing Expand()")
                    Return CType(MyBase.Expand(), ProductRevenueDistributions)
                End Function

                ''' <summary>
                ''' Passes newFilter straight to the base without inspecting it, then casts the
                ''' result the same way as the parameterless overload.
                ''' </summary>
                Public Overloads Function Expand(ByVal newFilter As Filter) As ProductRevenueDistributions
                    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
                    Return CType(MyBase.Expand(newFilter), ProductRevenueDistributions)
                End Function

                ''' <summary>
                ''' append is forwarded unchanged, so its effect on existing items is decided by the
                ''' base Expand.
                ''' </summary>
                Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductRevenueDistributions
                    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
                    Return CType(MyBase.Expand(newFilter, append), ProductRevenueDistributions)
                End Function

            #End Region

            ''' <summary>
            ''' Loads rows by the full four-part key declared in InitializeSchema: ProductId at key
            ''' position 1, EffectiveBeginDate at 2, RevenueAccount at 3 and LinkedProductId at 4.
            ''' </summary>
            Public Overridable Overloads Sub Fill(ProductId As Int64, EffectiveBeginDate As Date, RevenueAccount As String, LinkedProductId As Int64)
                _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal EffectiveBeginDate As Date,ByVal RevenueAccount As String,ByVal LinkedProductId As Long)")

                ' Reset clears conditions left by earlier calls. Without it, the new key values
                ' would be added to a stale filter and combined with it.
                Me.Filter.Reset()
                ' Filter values are strings, so numbers go through CStr. For example, ProductId
                ' 1234 becomes "1234".
                Me.Filter.Add("ProductId", CStr(ProductId))
                ' CStr on a Date uses the current culture's short date format and adds the time
                ' only when it is not midnight, so the filter text depends on the thread culture.
                Me.Filter.Add("EffectiveBeginDate", CStr(EffectiveBeginDate))
                ' RevenueAccount is passed as given. A Nothing value reaches the filter unchanged.
                Me.Filter.Add("RevenueAccount", RevenueAccount)
                Me.Filter.Add("LinkedProductId", CStr(LinkedProductId))

                ' Runs the parameterless Fill overload, which works from the filter just built.
                Me.Fill()
            End Sub

            ''' <summary>
            ''' The returned index assumes the item was appended last. For example, with 5 items
            ''' before the call, Count becomes 6 and 5 is returned.
            ''' </summary>
            Public Overridable Overloads Function Add(ByVal Item As API.Generated.ProductInfo.ProductRevenueDistribution) As Integer
                _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductRevenueDistribution)")

                ' The cast selects the Add(BusinessObject) overload. Without it, the call would
                ' resolve back to this method and recurse without end.
                Me.Add(CType(Item, BusinessObject))
                Return Me.Count - 1
            End Function

            ''' <summary>
            ''' Returns the object produced by the base Add(), cast to ProductRevenueDistribution.
            ''' The cast throws if the base produces another type.
            ''' </summary>
            Public Overridable Overloads Function Add() As ProductRevenueDistribution
                _logger.Debug(BusinessContext, "Executing Add()")
                Return CType(MyBase.Add(), ProductRevenueDistribution)
            End Function

            ''' <summary>
            ''' As in Add, the cast routes the call to the base Remove(BusinessObject) overload
            ''' instead of back into this method.
            ''' </summary>
            Public Overridable Overloads Sub Remove(ByVal Item As API.Generated.ProductInfo.ProductRevenueDistribution)
                _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductRevenueDistribution)")
                MyBase.Remove(CType(Item, BusinessObject))
            End Sub

        #End Region

        #Region " Data Binding "

            ''' <summary>
            ''' Describes the table behind this collection as one Schema, with a name, an item
            ''' caption, a table name and one property info per column. The finished schema is then
            ''' registered in Schemas.
            ''' </summary>
            Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
                _logger.Debug("Entering InitializeSchema")
                Dim oSchema As New Schema()
                ' A non-empty strFullName wins. With no argument, the schema takes the full name
                ' of the ProductRevenueDistributions type from _List.
                If String.IsNullOrEmpty(strFullName) = False Then
                    oSchema.Name = strFullName
                Else
                    oSchema.Name = _List.FullName
                End If
                If String.IsNullOrEmpty(strItemCaption) = False Then
                    oSchema.ItemCaption = strItemCaption
                Else
                    oSchema.ItemCaption = "Product Revenue Distribution"
                End If


                ' Each property info below maps a property name to a column of this table. The
                ' four with a KeyPosition form the key that Fill filters on.
                oSchema.TableName = "PRODUCT_REVENUE_DISTRIBUTION"

                oSchema.UsePrimarySearchGroup = True

                oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


                'Add model property infos to schema
                
            	Dim oPropertyInfoAddedBy As New Milerel.API.Core.StringValuePropertyInfo
                  ' Of the four audit columns, only AddedBy is required. The two user columns,
                  ' AddedBy and ChangedBy, are each capped at 20 characters.
                  oPropertyInfoAddedBy.Name = "AddedBy"
                  oPropertyInfoAddedBy.ColumnName = "ADDOPER"
                  oPropertyInfoAddedBy.Type = GetType(System.String)
                  oPropertyInfoAddedBy.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoAddedBy.Caption = "Added by"
                  oPropertyInfoAddedBy.IsValueType = TRUE
                  oPropertyInfoAddedBy.IsRequired = TRUE
                  oPropertyInfoAddedBy.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoAddedBy.Unicode = FALSE
                  oPropertyInfoAddedBy.TypeRef = "USER_ID"
                  oPropertyInfoAddedBy.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoAddedBy.MaxLength = 20
                oSchema.Add(oPropertyInfoAddedBy)
                
            	Dim oPropertyInfoAddedOn As New Milerel.API.Core.DateValuePropertyInfo
                  oPropertyInfoAddedOn.Name = "AddedOn"
                  oPropertyInfoAddedOn.ColumnName = "ADDDATE"
                  oPropertyInfoAddedOn.Type = GetType(System.DateTime)
                  oPropertyInfoAddedOn.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoAddedOn.Caption = "Added on"
                  oPropertyInfoAddedOn.IsValueType = TRUE
                  oPropertyInfoAddedOn.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoAddedOn.Unicode = FALSE
                  oPropertyInfoAddedOn.TypeRef = "datetime"
                  oPropertyInfoAddedOn.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                oSchema.Add(oPropertyInfoAddedOn)
                
            	Dim oPropertyInfoChangedBy As New Milerel.API.Core.StringValuePropertyInfo
                  oPropertyInfoChangedBy.Name = "ChangedBy"
                  oPropertyInfoChangedBy.ColumnName = "MODOPER"
                  oPropertyInfoChangedBy.Type = GetType(System.String)
                  oPropertyInfoChangedBy.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoChangedBy.Caption = "Modified by"
                  oPropertyInfoChangedBy.IsValueType = TRUE
                  oPropertyInfoChangedBy.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoChangedBy.Unicode = FALSE
                  oPropertyInfoChangedBy.TypeRef = "USER_ID"
                  oPropertyInfoChangedBy.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoChangedBy.MaxLength = 20
                oSchema.Add(oPropertyInfoChangedBy)
                
            	Dim oPropertyInfoChangedOn As New Milerel.API.Core.DateValuePropertyInfo
                  oPropertyInfoChangedOn.Name = "ChangedOn"
                  oPropertyInfoChangedOn.ColumnName = "MODDATE"
                  oPropertyInfoChangedOn.Type = GetType(System.DateTime)
                  oPropertyInfoChangedOn.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoChangedOn.Caption = "Modified on"
                  oPropertyInfoChangedOn.IsValueType = TRUE
                  oPropertyInfoChangedOn.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoChangedOn.Unicode = FALSE
                  oPropertyInfoChangedOn.TypeRef = "datetime"
                  oPropertyInfoChangedOn.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                oSchema.Add(oPropertyInfoChangedOn)
                
            	' ConcurrencyId is an optional whole number from 0 to 999999999999.
            	Dim oPropertyInfoConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
                  oPropertyInfoConcurrencyId.Name = "ConcurrencyId"
                  oPropertyInfoConcurrencyId.ColumnName = "CONCURRENCY_ID"
                  oPropertyInfoConcurrencyId.Type = GetType(System.Int64)
                  oPropertyInfoConcurrencyId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoConcurrencyId.Caption = "Concurrency ID"
                  oPropertyInfoConcurrencyId.IsValueType = TRUE
                  oPropertyInfoConcurrencyId.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoConcurrencyId.Unicode = FALSE
                  oPropertyInfoConcurrencyId.TypeRef = "CONCURRENCY_ID"
                  oPropertyInfoConcurrencyId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoConcurrencyId.MinValue = 0L
                  oPropertyInfoConcurrencyId.MaxValue = 999999999999L
                oSchema.Add(oPropertyInfoConcurrencyId)
                
            	' DeferredAccount and RevenueAccount share the ACCOUNT_NO type reference and a
            	' 32-character limit, and both are required.
            	Dim oPropertyInfoDeferredAccount As New Milerel.API.Core.StringValuePropertyInfo
                  oPropertyInfoDeferredAccount.Name = "DeferredAccount"
                  oPropertyInfoDeferredAccount.ColumnName = "DEFERRED_ACCOUNT"
                  oPropertyInfoDeferredAccount.Type = GetType(System.String)
                  oPropertyInfoDeferredAccount.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoDeferredAccount.Caption = "Deferred Revenue Account"
                  oPropertyInfoDeferredAccount.IsValueType = TRUE
                  oPropertyInfoDeferredAccount.IsRequired = TRUE
                  oPropertyInfoDeferredAccount.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoDeferredAccount.Unicode = FALSE
                  oPropertyInfoDeferredAccount.TypeRef = "ACCOUNT_NO"
                  oPropertyInfoDeferredAccount.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoDeferredAccount.MaxLength = 32
                oSchema.Add(oPropertyInfoDeferredAccount)
                
            	' DistributionPct is a required decimal limited to 0 through 100. For example,
            	' 25.5 is within the range and 100.01 is not.
            	Dim oPropertyInfoDistributionPct As New Milerel.API.Core.DecimalValuePropertyInfo
                  oPropertyInfoDistributionPct.Name = "DistributionPct"
                  oPropertyInfoDistributionPct.ColumnName = "DISTRIBUTION_PCT"
                  oPropertyInfoDistributionPct.Type = GetType(System.Decimal)
                  oPropertyInfoDistributionPct.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoDistributionPct.Caption = "Distribution Percent"
                  oPropertyInfoDistributionPct.IsValueType = TRUE
                  oPropertyInfoDistributionPct.IsRequired = TRUE
                  oPropertyInfoDistributionPct.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoDistributionPct.Unicode = FALSE
                  oPropertyInfoDistributionPct.TypeRef = "numeric"
                  oPropertyInfoDistributionPct.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoDistributionPct.MinValue = 0D
                  oPropertyInfoDistributionPct.MaxValue = 100D
                oSchema.Add(oPropertyInfoDistributionPct)
                
            	' EffectiveBeginDate is required and sits at key position 2, which is why Fill
            	' takes it as a parameter.
            	Dim oPropertyInfoEffectiveBeginDate As New Milerel.API.Core.DateValuePropertyInfo
                  oPropertyInfoEffectiveBeginDate.Name = "EffectiveBeginDate"
                  oPropertyInfoEffectiveBeginDate.ColumnName = "EFFECTIVE_BEGIN_DATE"
                  oPropertyInfoEffectiveBeginDate.Type = GetType(System.DateTime)
                  oPropertyInfoEffectiveBeginDate.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoEffectiveBeginDate.Caption = "Begin Date"
                  oPropertyInfoEffectiveBeginDate.IsValueType = TRUE
                  oPropertyInfoEffectiveBeginDate.IsRequired = TRUE
                  oPropertyInfoEffectiveBeginDate.KeyPosition = 2
                  oPropertyInfoEffectiveBeginDate.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoEffectiveBeginDate.Unicode = FALSE
                  oPropertyInfoEffectiveBeginDate.TypeRef = "datetime"
                  oPropertyInfoEffectiveBeginDate.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                oSchema.Add(oPropertyInfoEffectiveBeginDate)
                
            	' EffectiveEndDate is flagged read-only for both insert and update, and unlike the
            	' begin date it is not required.
            	Dim oPropertyInfoEffectiveEndDate As New Milerel.API.Core.DateValuePropertyInfo
                  oPropertyInfoEffectiveEndDate.Name = "EffectiveEndDate"
                  oPropertyInfoEffectiveEndDate.ColumnName = "EFFECTIVE_END_DATE"
                  oPropertyInfoEffectiveEndDate.Type = GetType(System.DateTime)
                  oPropertyInfoEffectiveEndDate.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoEffectiveEndDate.Caption = "End Date"
                  oPropertyInfoEffectiveEndDate.IsValueType = TRUE
                  oPropertyInfoEffectiveEndDate.IsReadOnly.OnInsert = TRUE
                  oPropertyInfoEffectiveEndDate.IsReadOnly.OnUpdate = TRUE
                  oPropertyInfoEffectiveEndDate.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoEffectiveEndDate.Unicode = FALSE
                  oPropertyInfoEffectiveEndDate.TypeRef = "datetime"
                  oPropertyInfoEffectiveEndDate.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                oSchema.Add(oPropertyInfoEffectiveEndDate)
                
            	' LinkedProductId is key position 4. Like ProductId, it ranges from 0 to
            	' 999999999999 with the NUMERIC_ID type reference.
            	Dim oPropertyInfoLinkedProductId As New Milerel.API.Core.LongValuePropertyInfo
                  oPropertyInfoLinkedProductId.Name = "LinkedProductId"
                  oPropertyInfoLinkedProductId.ColumnName = "LINKED_PRODUCT_ID"
                  oPropertyInfoLinkedProductId.Type = GetType(System.Int64)
                  oPropertyInfoLinkedProductId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoLinkedProductId.Caption = "Linked Product ID"
                  oPropertyInfoLinkedProductId.IsValueType = TRUE
                  oPropertyInfoLinkedProductId.IsRequired = TRUE
                  oPropertyInfoLinkedProductId.KeyPosition = 4
                  oPropertyInfoLinkedProductId.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoLinkedProductId.Unicode = FALSE
                  oPropertyInfoLinkedProductId.TypeRef = "NUMERIC_ID"
                  oPropertyInfoLinkedProductId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoLinkedProductId.MinValue = 0L
                  oPropertyInfoLinkedProductId.MaxValue = 999999999999L
                oSchema.Add(oPropertyInfoLinkedProductId)
                
            	' MinimumAmount is optional and allows negative values, with a range of
            	' -9999999999.99 to 9999999999.99.
            	Dim oPropertyInfoMinimumAmount As New Milerel.API.Core.DecimalValuePropertyInfo
                  oPropertyInfoMinimumAmount.Name = "MinimumAmount"
                  oPropertyInfoMinimumAmount.ColumnName = "MINIMUM_AMOUNT"
                  oPropertyInfoMinimumAmount.Type = GetType(System.Decimal)
                  oPropertyInfoMinimumAmount.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoMinimumAmount.Caption = "Min Amount"
                  oPropertyInfoMinimumAmount.IsValueType = TRUE
                  oPropertyInfoMinimumAmount.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoMinimumAmount.Unicode = FALSE
                  oPropertyInfoMinimumAmount.TypeRef = "PRICE"
                  oPropertyInfoMinimumAmount.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoMinimumAmount.MinValue = -9999999999.99D
                  oPropertyInfoMinimumAmount.MaxValue = 9999999999.99D
                oSchema.Add(oPropertyInfoMinimumAmount)
                
            	' Priority is an optional Int32 limited to -999 through 999, with SORT_ORDER as
            	' its type reference.
            	Dim oPropertyInfoPriority As New Milerel.API.Core.IntegerValuePropertyInfo
                  oPropertyInfoPriority.Name = "Priority"
                  oPropertyInfoPriority.ColumnName = "PRIORITY"
                  oPropertyInfoPriority.Type = GetType(System.Int32)
                  oPropertyInfoPriority.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoPriority.Caption = "Priority"
                  oPropertyInfoPriority.IsValueType = TRUE
                  oPropertyInfoPriority.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoPriority.Unicode = FALSE
                  oPropertyInfoPriority.TypeRef = "SORT_ORDER"
                  oPropertyInfoPriority.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoPriority.MinValue = -999
                  oPropertyInfoPriority.MaxValue = 999
                oSchema.Add(oPropertyInfoPriority)
                
            	' ProductId is key position 1, the first of the four values Fill adds to the
            	' filter.
            	Dim oPropertyInfoProductId As New Milerel.API.Core.LongValuePropertyInfo
                  oPropertyInfoProductId.Name = "ProductId"
                  oPropertyInfoProductId.ColumnName = "PRODUCT_ID"
                  oPropertyInfoProductId.Type = GetType(System.Int64)
                  oPropertyInfoProductId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoProductId.Caption = "Product ID"
                  oPropertyInfoProductId.IsValueType = TRUE
                  oPropertyInfoProductId.IsRequired = TRUE
                  oPropertyInfoProductId.KeyPosition = 1
                  oPropertyInfoProductId.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoProductId.Unicode = FALSE
                  oPropertyInfoProductId.TypeRef = "NUMERIC_ID"
                  oPropertyInfoProductId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoProductId.MinValue = 0L
                  oPropertyInfoProductId.MaxValue = 999999999999L
                oSchema.Add(oPropertyInfoProductId)
                
            	' RevenueAccount is key position 3, taken by Fill as a string.
            	Dim oPropertyInfoRevenueAccount As New Milerel.API.Core.StringValuePropertyInfo
                  oPropertyInfoRevenueAccount.Name = "RevenueAccount"
                  oPropertyInfoRevenueAccount.ColumnName = "REVENUE_ACCOUNT"
                  oPropertyInfoRevenueAccount.Type = GetType(System.String)
                  oPropertyInfoRevenueAccount.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oPropertyInfoRevenueAccount.Caption = "Revenue Account"
                  oPropertyInfoRevenueAccount.IsValueType = TRUE
                  oPropertyInfoRevenueAccount.IsRequired = TRUE
                  oPropertyInfoRevenueAccount.KeyPosition = 3
                  oPropertyInfoRevenueAccount.IsNumberGeneratedUpfront = FALSE
                  oPropertyInfoRevenueAccount.Unicode = FALSE
                  oPropertyInfoRevenueAccount.TypeRef = "ACCOUNT_NO"
                  oPropertyInfoRevenueAccount.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoRevenueAccount.MaxLength = 32
                oSchema.Add(oPropertyInfoRevenueAccount)
                
            	' DistributionMethodCode is the only property of code type. It is set up for an
            	' application code lookup, with Subsystem "ORD" and Type "DISTRIBUTION_METHOD"
            	' passed as its parameters.
            	Dim oPropertyInfoDistributionMethodCode as new Milerel.API.Core.CodePropertyInfo    
                  oPropertyInfoDistributionMethodCode.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                  oPropertyInfoDistributionMethodCode.LookupName = "AppCodeLookup"
                  oPropertyInfoDistributionMethodCode.Name = "DistributionMethodCode"
                  oPropertyInfoDistributionMethodCode.ColumnName = "DISTRIBUTION_METHOD_CODE"
                  oPropertyInfoDistributionMethodCode.Type = GetType(System.String)
                  oPropertyInfoDistributionMethodCode.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                  oPropertyInfoDistributionMethodCode.Caption = "Distribution Method"
                  oPropertyInfoDistributionMethodCode.IsValueType = TRUE
                  oPropertyInfoDistributionMethodCode.IsRequired = TRUE
                  oPropertyInfoDistributionMethodCode.Unicode = FALSE
                  oPropertyInfoDistributionMethodCode.TypeRef = "CODE_CODE"
                  oPropertyInfoDistributionMethodCode.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oPropertyInfoDistributionMethodCode.Parameters.Add(new Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
                  oPropertyInfoDistributionMethodCode.Parameters.Add(new Milerel.API.Core.CodeParameter("Type", "DISTRIBUTION_METHOD", False))
                oSchema.Add(oPropertyInfoDistributionMethodCode)
                

                ' Adds the finished schema to this collection's Schemas. Each call to this method
                ' adds one more schema.
                Me.Schemas.Add(oSchema)
                _logger.Debug("Exiting InitializeSchema")

            End Sub

            ''' <summary>
            ''' Shared, so binding code can get the item's property list without an instance or a
            ''' loaded collection.
            ''' </summary>
            Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
                ' Works on the type App returns for ProductRevenueDistribution, not necessarily on
                ' the declared type.
                Dim oT As Type = [Global].App.GetAPITypeForInterface(GetType(ProductRevenueDistribution))

                ' Looks for a public static PropertyDescriptors method on that type or its bases,
                ' since FlattenHierarchy includes inherited statics. GetMethod raises
                ' AmbiguousMatchException if it finds more than one method with that name.
                Dim oMethodInfo As System.Reflection.MethodInfo = oT.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or _
                                                                                            System.Reflection.BindingFlags.Public Or _
                                                                                            System.Reflection.BindingFlags.FlattenHierarchy)

                ' When no such method exists, TypeDescriptor builds the descriptors by reflecting
                ' over the type.
                If (oMethodInfo Is Nothing) Then
                    Return TypeDescriptor.GetProperties(oT)
                Else
                    ' Invoked with no target and no arguments, so the method found must be static
                    ' and parameterless. Its result is cast to PropertyDescriptorCollection.
                    Return CType(oMethodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
                End If

            End Function

        #End Region

    End Class

End Namespace

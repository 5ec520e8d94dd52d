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
    ''' ProductRevenueDistributions is a bindable, serializable list of ProductRevenueDistribution
    ''' records. It is keyed by product, begin date, revenue account and linked product.
    ''' </summary>
    <Serializable(), _
     Description("ProductRevenueDistributions"), _
     Bindable(True), _
     ListBindable(True) _
    >
    Public Class ProductRevenueDistributions
        Inherits BusinessObjectCollection

        #Region " Initialization "

            Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

            Public Sub New()
            End Sub

            ''' <summary>
            ''' This constructor passes user and organization context through to the base collection
            ''' unchanged.
            ''' </summary>
            Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
                MyBase.New(UserId, OrgId, OrgUnitId)
            End Sub

            Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
                MyBase.New(Name, ParentObject)
            End Sub

            ''' <summary>
            ''' This constructor is used for deserialization; the base rebuilds the list from the
            ''' serialized state.
            ''' </summary>
            Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub

            ' Sub:       InitializeClass
            ' Purpose:   Called by each constructor to initialize the class.
            Protected Overrides Sub InitializeClass()
                _logger.Debug("Entering InitializeClass()")

                ' A name given through the (Name, ParentObject) constructor is kept; only an empty
                ' name falls back to the class name.
                If (Me.Name.Length = 0) Then
                    Me.Name = "ProductRevenueDistributions"
                End If

                Me.MilerelNamespace = NamespaceEnum.ProductInfo

                ' Set List & Item types
                _List = GetType(ProductRevenueDistributions)
                _ListType = [Global].App.GetAPITypeForInterface(_List)
                _Item = GetType(ProductRevenueDistribution)
                _ItemType = [Global].App.GetAPITypeForInterface(_Item)

                _logger.Debug("Exiting InitializeClass()")
            End Sub

        #End Region

        #Region " Collection Methods "

            Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ProductRevenueDistribution
                Get
                    ' A negative index or one at or past Count returns Nothing instead of
                    ' throwing. Callers must test the result before using it.
                    If (nIndex >= 0 And nIndex < Me.Count) Then
                        Return CType(MyBase.Item(nIndex), ProductRevenueDistribution)
                    Else
                        Return Nothing
                    End If
                End Get
            End Property

            Public Function Find(ByVal Match As Predicate(Of ProductRevenueDistribution)) As ProductRevenueDistribution
                _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductRevenueDistribution))")

                ' The guard runs before Expand, so a Nothing predicate fails without loading
                ' anything.
                If Match Is Nothing Then
                    Throw New ArgumentNullException("Match")
                End If

                ' The search runs over the collection that Expand() returns, not over the items
                ' already in this list, and every element is cast with DirectCast. A
                ' non-ProductRevenueDistribution element raises InvalidCastException rather than
                ' being skipped.
                Dim objects = Expand()

                ' FirstOrDefault stops calling Match at the first hit and returns Nothing when no
                ' item matches.
                Return objects.Select(Function(obj) DirectCast(obj, ProductRevenueDistribution)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
            End Function

            Public Function FindAll(ByVal Match As Predicate(Of ProductRevenueDistribution)) As System.Collections.Generic.List(Of ProductRevenueDistribution)
                _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductRevenueDistribution))")

                ' The guard runs before Expand, so a Nothing predicate fails without loading
                ' anything.
                If Match Is Nothing Then
                    Throw New ArgumentNullException("Match")
                End If

                Dim objects = Expand()

                ' FindAll calls Match on every item. With no match it returns an empty list, never
                ' Nothing.
                Return objects.Select(Function(obj) DirectCast(obj, ProductRevenueDistribution)).Where(Function(obj) Match.Invoke(obj)).ToList()
            End Function

            #Region " Expand "

                Public Overloads Function Expand() As ProductRevenueDistributions
                    _logger.Debug(BusinessContext, "Executing Expand()")
                    ' The base result is cast back to this list type, so callers get typed items
                    ' without their own cast.
                    Return CType(MyBase.Expand(), ProductRevenueDistributions)
                End Function

                Public Overloads Function Expand(ByVal newFilter As Filter) As ProductRevenueDistributions
                    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
                    Return CType(MyBase.Expand(newFilter), ProductRevenueDistributions)
                End Function

                Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductRevenueDistributions
                    _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
                    Return CType(MyBase.Expand(newFilter, append), ProductRevenueDistributions)
                End Function

            #End Region

            ''' <summary>
            ''' Fill loads the records matching one full four-part key. RevenueAccount is passed to
            ''' the filter as given, with no trimming or conversion.
            ''' </summary>
            Public Overridable Overloads Sub Fill(ProductId As Int64, EffectiveBeginDate As Date, RevenueAccount As String, LinkedProductId As Int64)
                _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal EffectiveBeginDate As Date,ByVal RevenueAccount As String,ByVal LinkedProductId As Long)")

                ' Reset clears criteria left from any earlier Fill or Expand, so only these four
                ' key values narrow this load.
                Me.Filter.Reset()
                ' The four criteria match the key columns by position: ProductId 1,
                ' EffectiveBeginDate 2, RevenueAccount 3, LinkedProductId 4. Their names must stay
                ' equal to the schema property names in InitializeSchema.
                Me.Filter.Add("ProductId", CStr(ProductId))
                ' CStr on a Date formats with the current culture, and a midnight value gives the
                ' date alone. The filter text for the same date can therefore differ between
                ' threads with different cultures.
                Me.Filter.Add("EffectiveBeginDate", CStr(EffectiveBeginDate))
                Me.Filter.Add("RevenueAccount", RevenueAccount)
                Me.Filter.Add("LinkedProductId", CStr(LinkedProductId))

                ' The filter must be fully built before this parameterless Fill runs. It is the
                ' call that loads the records.
                Me.Fill()
            End Sub

            Public Overridable Overloads Function Add(ByVal Item As API.Generated.ProductInfo.ProductRevenueDistribution) As Integer
                _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductRevenueDistribution)")

                Me.Add(CType(Item, BusinessObject))
                ' Count - 1 is the new item's index only if the base Add appends at the end of the
                ' list. For example, the first item added to an empty list returns 0.
                Return Me.Count - 1
            End Function

            Public Overridable Overloads Function Add() As ProductRevenueDistribution
                _logger.Debug(BusinessContext, "Executing Add()")
                ' The base creates the new item. The cast fails if it produces any other type.
                Return CType(MyBase.Add(), ProductRevenueDistribution)
            End Function

            Public Overridable Overloads Sub Remove(ByVal Item As API.Generated.ProductInfo.ProductRevenueDistribution)
                _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductRevenueDistribution)")
                ' Remove passes the item through as a BusinessObject; what happens to an item not
                ' in the list is left to the base.
                MyBase.Remove(CType(Item, BusinessObject))
            End Sub

        #End Region

        #Region " Data Binding "

            ''' <summary>
            ''' InitializeSchema describes the PRODUCT_REVENUE_DISTRIBUTION table to the base
            ''' collection. Blank arguments fall back to the list type's full name and the default
            ''' item caption.
            ''' </summary>
            Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
                _logger.Debug("Entering InitializeSchema")
                Dim oSchema As New Schema()
                If String.IsNullOrEmpty(strFullName) = False Then
                    oSchema.Name = strFullName
                Else
                    ' This fallback reads _List, which InitializeClass sets. A schema built before
                    ' InitializeClass runs would have no type name to fall back on.
                    oSchema.Name = _List.FullName
                End If
                If String.IsNullOrEmpty(strItemCaption) = False Then
                    oSchema.ItemCaption = strItemCaption
                Else
                    oSchema.ItemCaption = "Product Revenue Distribution"
                End If


                oSchema.TableName = "PRODUCT_REVENUE_DISTRIBUTION"

                ' The table has no other search group set here, so searches use the primary group.
                oSchema.UsePrimarySearchGroup = True

                oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


                'Add model property infos to schema
                
            	Dim oingcl_GNER_AddedBy_838AddedBy As New Milerel.API.Core.StringValuePropertyInfo
                  oingcl_GNER_AddedBy_838AddedBy.Name = "AddedBy"
                  oingcl_GNER_AddedBy_838AddedBy.ColumnName = "ADDOPER"
                  oingcl_GNER_AddedBy_838AddedBy.Type = GetType(System.String)
                  oingcl_GNER_AddedBy_838AddedBy.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_AddedBy_838AddedBy.Caption = "Added by"
                  oingcl_GNER_AddedBy_838AddedBy.IsValueType = TRUE
                  ' AddedBy is required, while ChangedBy is not. Both are limited to 20
                  ' characters.
                  oingcl_GNER_AddedBy_838AddedBy.IsRequired = TRUE
                  oingcl_GNER_AddedBy_838AddedBy.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_AddedBy_838AddedBy.Unicode = FALSE
                  oingcl_GNER_AddedBy_838AddedBy.TypeRef = "USER_ID"
                  oingcl_GNER_AddedBy_838AddedBy.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oingcl_GNER_AddedBy_838AddedBy.MaxLength = 20
                oSchema.Add(oingcl_GNER_AddedBy_838AddedBy)
                
            	Dim oingcl_GNER_AddedOn_839AddedOn As New Milerel.API.Core.DateValuePropertyInfo
                  oingcl_GNER_AddedOn_839AddedOn.Name = "AddedOn"
                  oingcl_GNER_AddedOn_839AddedOn.ColumnName = "ADDDATE"
                  oingcl_GNER_AddedOn_839AddedOn.Type = GetType(System.DateTime)
                  oingcl_GNER_AddedOn_839AddedOn.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_AddedOn_839AddedOn.Caption = "Added on"
                  oingcl_GNER_AddedOn_839AddedOn.IsValueType = TRUE
                  oingcl_GNER_AddedOn_839AddedOn.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_AddedOn_839AddedOn.Unicode = FALSE
                  oingcl_GNER_AddedOn_839AddedOn.TypeRef = "datetime"
                  oingcl_GNER_AddedOn_839AddedOn.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                oSchema.Add(oingcl_GNER_AddedOn_839AddedOn)
                
            	Dim oingcl_GNER_ChangedBy_840ChangedBy As New Milerel.API.Core.StringValuePropertyInfo
                  oingcl_GNER_ChangedBy_840ChangedBy.Name = "ChangedBy"
                  oingcl_GNER_ChangedBy_840ChangedBy.ColumnName = "MODOPER"
                  oingcl_GNER_ChangedBy_840ChangedBy.Type = GetType(System.String)
                  oingcl_GNER_ChangedBy_840ChangedBy.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_ChangedBy_840ChangedBy.Caption = "Modified by"
                  oingcl_GNER_ChangedBy_840ChangedBy.IsValueType = TRUE
                  oingcl_GNER_ChangedBy_840ChangedBy.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_ChangedBy_840ChangedBy.Unicode = FALSE
                  oingcl_GNER_ChangedBy_840ChangedBy.TypeRef = "USER_ID"
                  oingcl_GNER_ChangedBy_840ChangedBy.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oingcl_GNER_ChangedBy_840ChangedBy.MaxLength = 20
                oSchema.Add(oingcl_GNER_ChangedBy_840ChangedBy)
                
            	Dim oingcl_GNER_ChangedOn_841ChangedOn As New Milerel.API.Core.DateValuePropertyInfo
                  oingcl_GNER_ChangedOn_841ChangedOn.Name = "ChangedOn"
                  oingcl_GNER_ChangedOn_841ChangedOn.ColumnName = "MODDATE"
                  oingcl_GNER_ChangedOn_841ChangedOn.Type = GetType(System.DateTime)
                  oingcl_GNER_ChangedOn_841ChangedOn.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_ChangedOn_841ChangedOn.Caption = "Modified on"
                  oingcl_GNER_ChangedOn_841ChangedOn.IsValueType = TRUE
                  oingcl_GNER_ChangedOn_841ChangedOn.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_ChangedOn_841ChangedOn.Unicode = FALSE
                  oingcl_GNER_ChangedOn_841ChangedOn.TypeRef = "datetime"
                  oingcl_GNER_ChangedOn_841ChangedOn.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                oSchema.Add(oingcl_GNER_ChangedOn_841ChangedOn)
                
            	Dim oingcl_GNER_ConcurrencyId_842ConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.Name = "ConcurrencyId"
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.ColumnName = "CONCURRENCY_ID"
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.Type = GetType(System.Int64)
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.Caption = "Concurrency ID"
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.IsValueType = TRUE
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.Unicode = FALSE
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.TypeRef = "CONCURRENCY_ID"
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  ' ConcurrencyId is bounded from 0 to 999999999999.
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.MinValue = 0L
                  oingcl_GNER_ConcurrencyId_842ConcurrencyId.MaxValue = 999999999999L
                oSchema.Add(oingcl_GNER_ConcurrencyId_842ConcurrencyId)
                
            	Dim oingcl_GNER_DeferredAccount_843DeferredAccount As New Milerel.API.Core.StringValuePropertyInfo
                  oingcl_GNER_DeferredAccount_843DeferredAccount.Name = "DeferredAccount"
                  oingcl_GNER_DeferredAccount_843DeferredAccount.ColumnName = "DEFERRED_ACCOUNT"
                  oingcl_GNER_DeferredAccount_843DeferredAccount.Type = GetType(System.String)
                  oingcl_GNER_DeferredAccount_843DeferredAccount.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_DeferredAccount_843DeferredAccount.Caption = "Deferred Revenue Account"
                  oingcl_GNER_DeferredAccount_843DeferredAccount.IsValueType = TRUE
                  oingcl_GNER_DeferredAccount_843DeferredAccount.IsRequired = TRUE
                  oingcl_GNER_DeferredAccount_843DeferredAccount.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_DeferredAccount_843DeferredAccount.Unicode = FALSE
                  oingcl_GNER_DeferredAccount_843DeferredAccount.TypeRef = "ACCOUNT_NO"
                  oingcl_GNER_DeferredAccount_843DeferredAccount.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  ' DeferredAccount is required and uses the same ACCOUNT_NO type and 32-character
                  ' limit as RevenueAccount.
                  oingcl_GNER_DeferredAccount_843DeferredAccount.MaxLength = 32
                oSchema.Add(oingcl_GNER_DeferredAccount_843DeferredAccount)
                
            	Dim oingcl_GNER_DistributionPct_852DistributionPct As New Milerel.API.Core.DecimalValuePropertyInfo
                  oingcl_GNER_DistributionPct_852DistributionPct.Name = "DistributionPct"
                  oingcl_GNER_DistributionPct_852DistributionPct.ColumnName = "DISTRIBUTION_PCT"
                  oingcl_GNER_DistributionPct_852DistributionPct.Type = GetType(System.Decimal)
                  oingcl_GNER_DistributionPct_852DistributionPct.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_DistributionPct_852DistributionPct.Caption = "Distribution Percent"
                  oingcl_GNER_DistributionPct_852DistributionPct.IsValueType = TRUE
                  oingcl_GNER_DistributionPct_852DistributionPct.IsRequired = TRUE
                  oingcl_GNER_DistributionPct_852DistributionPct.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_DistributionPct_852DistributionPct.Unicode = FALSE
                  oingcl_GNER_DistributionPct_852DistributionPct.TypeRef = "numeric"
                  oingcl_GNER_DistributionPct_852DistributionPct.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  ' The bounds 0 and 100 fit the "Distribution Percent" caption.
                  oingcl_GNER_DistributionPct_852DistributionPct.MinValue = 0D
                  oingcl_GNER_DistributionPct_852DistributionPct.MaxValue = 100D
                oSchema.Add(oingcl_GNER_DistributionPct_852DistributionPct)
                
            	Dim oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate As New Milerel.API.Core.DateValuePropertyInfo
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.Name = "EffectiveBeginDate"
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.ColumnName = "EFFECTIVE_BEGIN_DATE"
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.Type = GetType(System.DateTime)
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.Caption = "Begin Date"
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.IsValueType = TRUE
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.IsRequired = TRUE
                  ' EffectiveBeginDate is key position 2. Two distributions for the same product,
                  ' account and linked product differ only by this date.
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.KeyPosition = 2
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.Unicode = FALSE
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.TypeRef = "datetime"
                  oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                oSchema.Add(oingcl_GNER_EffectiveBeginDate_832EffectiveBeginDate)
                
            	Dim oingcl_GNER_EffectiveEndDate_833EffectiveEndDate As New Milerel.API.Core.DateValuePropertyInfo
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.Name = "EffectiveEndDate"
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.ColumnName = "EFFECTIVE_END_DATE"
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.Type = GetType(System.DateTime)
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.Caption = "End Date"
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.IsValueType = TRUE
                  ' End Date is read-only on both insert and update and is not required. It is the
                  ' only date column that callers cannot set through this object.
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.IsReadOnly.OnInsert = TRUE
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.IsReadOnly.OnUpdate = TRUE
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.Unicode = FALSE
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.TypeRef = "datetime"
                  oingcl_GNER_EffectiveEndDate_833EffectiveEndDate.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                oSchema.Add(oingcl_GNER_EffectiveEndDate_833EffectiveEndDate)
                
            	Dim oingcl_GNER_LinkedProductId_836LinkedProductId As New Milerel.API.Core.LongValuePropertyInfo
                  oingcl_GNER_LinkedProductId_836LinkedProductId.Name = "LinkedProductId"
                  oingcl_GNER_LinkedProductId_836LinkedProductId.ColumnName = "LINKED_PRODUCT_ID"
                  oingcl_GNER_LinkedProductId_836LinkedProductId.Type = GetType(System.Int64)
                  oingcl_GNER_LinkedProductId_836LinkedProductId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_LinkedProductId_836LinkedProductId.Caption = "Linked Product ID"
                  oingcl_GNER_LinkedProductId_836LinkedProductId.IsValueType = TRUE
                  oingcl_GNER_LinkedProductId_836LinkedProductId.IsRequired = TRUE
                  ' LinkedProductId is key position 4, is required, and has the same 0 to
                  ' 999999999999 bounds as ProductId.
                  oingcl_GNER_LinkedProductId_836LinkedProductId.KeyPosition = 4
                  oingcl_GNER_LinkedProductId_836LinkedProductId.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_LinkedProductId_836LinkedProductId.Unicode = FALSE
                  oingcl_GNER_LinkedProductId_836LinkedProductId.TypeRef = "NUMERIC_ID"
                  oingcl_GNER_LinkedProductId_836LinkedProductId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oingcl_GNER_LinkedProductId_836LinkedProductId.MinValue = 0L
                  oingcl_GNER_LinkedProductId_836LinkedProductId.MaxValue = 999999999999L
                oSchema.Add(oingcl_GNER_LinkedProductId_836LinkedProductId)
                
            	Dim oingcl_GNER_MinimumAmount_853MinimumAmount As New Milerel.API.Core.DecimalValuePropertyInfo
                  oingcl_GNER_MinimumAmount_853MinimumAmount.Name = "MinimumAmount"
                  oingcl_GNER_MinimumAmount_853MinimumAmount.ColumnName = "MINIMUM_AMOUNT"
                  oingcl_GNER_MinimumAmount_853MinimumAmount.Type = GetType(System.Decimal)
                  oingcl_GNER_MinimumAmount_853MinimumAmount.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_MinimumAmount_853MinimumAmount.Caption = "Min Amount"
                  oingcl_GNER_MinimumAmount_853MinimumAmount.IsValueType = TRUE
                  oingcl_GNER_MinimumAmount_853MinimumAmount.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_MinimumAmount_853MinimumAmount.Unicode = FALSE
                  oingcl_GNER_MinimumAmount_853MinimumAmount.TypeRef = "PRICE"
                  oingcl_GNER_MinimumAmount_853MinimumAmount.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  ' The bounds allow negative amounts, with ten integer digits and two decimals.
                  ' For example, 9999999999.99 is the largest accepted value.
                  oingcl_GNER_MinimumAmount_853MinimumAmount.MinValue = -9999999999.99D
                  oingcl_GNER_MinimumAmount_853MinimumAmount.MaxValue = 9999999999.99D
                oSchema.Add(oingcl_GNER_MinimumAmount_853MinimumAmount)
                
            	Dim oingcl_GNER_Priority_854Priority As New Milerel.API.Core.IntegerValuePropertyInfo
                  oingcl_GNER_Priority_854Priority.Name = "Priority"
                  oingcl_GNER_Priority_854Priority.ColumnName = "PRIORITY"
                  oingcl_GNER_Priority_854Priority.Type = GetType(System.Int32)
                  oingcl_GNER_Priority_854Priority.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_Priority_854Priority.Caption = "Priority"
                  oingcl_GNER_Priority_854Priority.IsValueType = TRUE
                  oingcl_GNER_Priority_854Priority.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_Priority_854Priority.Unicode = FALSE
                  oingcl_GNER_Priority_854Priority.TypeRef = "SORT_ORDER"
                  oingcl_GNER_Priority_854Priority.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  ' Priority is an Int32 but is held to -999 through 999.
                  oingcl_GNER_Priority_854Priority.MinValue = -999
                  oingcl_GNER_Priority_854Priority.MaxValue = 999
                oSchema.Add(oingcl_GNER_Priority_854Priority)
                
            	Dim oingcl_GNER_ProductId_834ProductId As New Milerel.API.Core.LongValuePropertyInfo
                  oingcl_GNER_ProductId_834ProductId.Name = "ProductId"
                  oingcl_GNER_ProductId_834ProductId.ColumnName = "PRODUCT_ID"
                  oingcl_GNER_ProductId_834ProductId.Type = GetType(System.Int64)
                  oingcl_GNER_ProductId_834ProductId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_ProductId_834ProductId.Caption = "Product ID"
                  oingcl_GNER_ProductId_834ProductId.IsValueType = TRUE
                  oingcl_GNER_ProductId_834ProductId.IsRequired = TRUE
                  ' ProductId is key position 1 and is bounded from 0 to 999999999999, twelve
                  ' nines.
                  oingcl_GNER_ProductId_834ProductId.KeyPosition = 1
                  oingcl_GNER_ProductId_834ProductId.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_ProductId_834ProductId.Unicode = FALSE
                  oingcl_GNER_ProductId_834ProductId.TypeRef = "NUMERIC_ID"
                  oingcl_GNER_ProductId_834ProductId.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oingcl_GNER_ProductId_834ProductId.MinValue = 0L
                  oingcl_GNER_ProductId_834ProductId.MaxValue = 999999999999L
                oSchema.Add(oingcl_GNER_ProductId_834ProductId)
                
            	Dim oingcl_GNER_RevenueAccount_835RevenueAccount As New Milerel.API.Core.StringValuePropertyInfo
                  oingcl_GNER_RevenueAccount_835RevenueAccount.Name = "RevenueAccount"
                  oingcl_GNER_RevenueAccount_835RevenueAccount.ColumnName = "REVENUE_ACCOUNT"
                  oingcl_GNER_RevenueAccount_835RevenueAccount.Type = GetType(System.String)
                  oingcl_GNER_RevenueAccount_835RevenueAccount.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                  oingcl_GNER_RevenueAccount_835RevenueAccount.Caption = "Revenue Account"
                  oingcl_GNER_RevenueAccount_835RevenueAccount.IsValueType = TRUE
                  oingcl_GNER_RevenueAccount_835RevenueAccount.IsRequired = TRUE
                  ' RevenueAccount is key position 3. Its limit of 32 characters matches
                  ' DeferredAccount.
                  oingcl_GNER_RevenueAccount_835RevenueAccount.KeyPosition = 3
                  oingcl_GNER_RevenueAccount_835RevenueAccount.IsNumberGeneratedUpfront = FALSE
                  oingcl_GNER_RevenueAccount_835RevenueAccount.Unicode = FALSE
                  oingcl_GNER_RevenueAccount_835RevenueAccount.TypeRef = "ACCOUNT_NO"
                  oingcl_GNER_RevenueAccount_835RevenueAccount.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  oingcl_GNER_RevenueAccount_835RevenueAccount.MaxLength = 32
                oSchema.Add(oingcl_GNER_RevenueAccount_835RevenueAccount)
                
            	Dim oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode as new Milerel.API.Core.CodePropertyInfo    
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.LookupName = "AppCodeLookup"
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.Name = "DistributionMethodCode"
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.ColumnName = "DISTRIBUTION_METHOD_CODE"
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.Type = GetType(System.String)
                  ' Unlike the other properties, this one is typed CODE and is resolved through
                  ' the AppCodeLookup rather than stored as a plain local value.
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.Caption = "Distribution Method"
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.IsValueType = TRUE
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.IsRequired = TRUE
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.Unicode = FALSE
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.TypeRef = "CODE_CODE"
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                  ' The Subsystem and Type parameters narrow the code lookup. A
                  ' DistributionMethodCode value must come from the list they select.
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.Parameters.Add(new Milerel.API.Core.CodeParameter("Subsystem", "ORD", False))
                  oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode.Parameters.Add(new Milerel.API.Core.CodeParameter("Type", "DISTRIBUTION_METHOD", False))
                oSchema.Add(oInclSch_GNER_DistributionMethodCode_855DistributionMethodCode)
                

                ' The schema is registered only after every property has been added. Properties
                ' added to oSchema after this line would still change the registered object.
                Me.Schemas.Add(oSchema)
                _logger.Debug("Exiting InitializeSchema")

            End Sub

            Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
                ' Descriptors are taken from the concrete type App maps the item interface to, not
                ' from the interface itself.
                Dim oT As Type = [Global].App.GetAPITypeForInterface(GetType(ProductRevenueDistribution))

                ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base
                ' class of the item type be found too. GetMethod throws AmbiguousMatchException if
                ' more than one such overload exists.
                Dim oMethodInfo As System.Reflection.MethodInfo = oT.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or _
                                                                                            System.Reflection.BindingFlags.Public Or _
                                                                                            System.Reflection.BindingFlags.FlattenHierarchy)

                If (oMethodInfo Is Nothing) Then
                    ' Without a static PropertyDescriptors method on the item type, the
                    ' descriptors come from ordinary TypeDescriptor reflection over the concrete
                    ' type.
                    Return TypeDescriptor.GetProperties(oT)
                Else
                    ' Invoke passes no arguments, so the method found must take no parameters and
                    ' return a PropertyDescriptorCollection, or the call or the cast fails.
                    Return CType(oMethodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
                End If

            End Function

        #End Region

    End Class

End Namespace

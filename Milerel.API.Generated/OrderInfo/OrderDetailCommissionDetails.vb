' Adapts the general business-object collection to hold OrderDetailCommissionDetail items and
' describes the ORDER_DETAIL_COMMISSION_DETAIL table they map to. InitializeClass records the list
' and item types, resolved through [Global].App.GetAPITypeForInterface, and InitializeSchema reads
' _List from that step to name the schema it builds, one property entry per column. Find and
' FindAll filter the items returned by Expand, and the typed Expand overloads only pass through to
' the base. Fill(Long) replaces the inherited Filter with a single key condition before loading.
' PropertyDescriptors hands data binding the item type's descriptors, or reflection's when that
' type has none of its own.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports System.Security.Permissions

Namespace OrderInfo

	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below, and Bindable and
	''' ListBindable expose the collection to data-binding designers and controls.
	''' </summary>
	<Serializable()> _
	<Description("OrderDetailCommissionDetails")> _
	<Bindable(True)> _
	<ListBindable(True)> _
	Public Class OrderDetailCommissionDetails
		Inherits BusinessObjectCollection

#Region "Logging"
        ''' <summary>
        ''' One shared logger serves every instance of this collection, so the Debug calls below
        ''' carry no per-instance state.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

		''' <summary>
		''' Each constructor only forwards to the matching base constructor; the class name,
		''' namespace and types are set later in InitializeClass.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Forwards the user, organization and organization-unit identifiers unchanged to the base
		''' collection.
		''' </summary>
		Public Sub New( _
			 ByVal UserId As String, _
			 ByVal OrgId As String, _
			 ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' A name given here survives InitializeClass, which only supplies the default name when
		''' Name is empty.
		''' </summary>
		Public Sub New( _
			 ByVal Name As String, _
			 ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Passes serialized state to the base so that a deserialized collection is rebuilt there;
		''' no state of this class needs restoring.
		''' </summary>
		Public Sub New( _
			 ByVal info As SerializationInfo, _
			 ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

        ''' <summary>
        ''' Fills in identity and type information that InitializeSchema and typed item creation
        ''' depend on; _List must be set here before InitializeSchema falls back to _List.FullName.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a name passed to the (Name, ParentObject)
            ' constructor is kept.
            If Me.Name.Length = 0 Then Me.Name = "OrderDetailCommissionDetails"
            Me.MilerelNamespace = NamespaceEnum.OrderInfo

            ' The declared list and item types are each mapped through GetAPITypeForInterface, so
            ' the types used at runtime can differ from the ones declared here.
            _List = GetType(OrderDetailCommissionDetails)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderDetailCommissionDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

		''' <summary>
		''' Hides the base indexer so callers receive typed items without casting.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal nIndex As Int32) As OrderDetailCommissionDetail
			Get
                ' An index outside 0 to Count - 1 returns Nothing instead of throwing; with three
                ' items, index 3 or -1 both give Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), OrderDetailCommissionDetail)
                Else
                    Return Nothing
                End If
			End Get
		End Property

		''' <summary>
		''' Returns the first item, in the order Expand yields them, for which Match is true, or
		''' Nothing when no item matches.
		''' </summary>
		Public Function Find(ByVal Match As Predicate (Of OrderDetailCommissionDetail)) As OrderDetailCommissionDetail
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailCommissionDetail))")
            ' A missing predicate is rejected up front; otherwise the lambda below would fail on
            ' its first call.
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
            ' DirectCast requires every element from Expand to be an OrderDetailCommissionDetail,
            ' and FirstOrDefault stops at the first match, so the predicate runs only up to that
            ' item.
            Return Expand().Select(Function(obj) DirectCast(obj, OrderDetailCommissionDetail)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function

		Public Function FindAll(ByVal Match As Predicate (Of OrderDetailCommissionDetail)) As List (Of OrderDetailCommissionDetail)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailCommissionDetail))")
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
            ' ToList builds a new list, empty when nothing matches, so adding to or removing from
            ' it leaves this collection unchanged.
            Return Expand().Select(Function(obj) DirectCast(obj, OrderDetailCommissionDetail)).Where(Function(obj) Match(obj)).ToList
		End Function

		''' <summary>
		''' The Expand overloads shadow the base versions only to return this typed collection,
		''' which lets Find and FindAll chain LINQ calls on it directly.
		''' </summary>
		Public Shadows Function Expand() As OrderDetailCommissionDetails
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
		End Function

		Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailCommissionDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' The append flag is passed to the base unchanged; its effect is decided there.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailCommissionDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Loads the collection for one record key by narrowing the inherited Filter and then
		''' calling the parameterless Fill.
		''' </summary>
		Public Overridable Overloads Sub Fill( _
			 ByVal OrderDetailCommissionDetailId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderDetailCommissionDetailId As Long)")
			' Resetting first drops conditions left by earlier calls, so the load is restricted
			' only by the key added next.
			Filter.Reset()
			' Filter values are strings, so the key is converted with CStr; 42 becomes "42",
			' matching the OrderDetailCommissionDetailId property defined in the schema.
			Filter.Add("OrderDetailCommissionDetailId", CStr(OrderDetailCommissionDetailId))
			Fill()
		End Sub

		''' <summary>
		''' Appends an existing item and returns its position, taken as Count - 1 after the base
		''' Add; with three items beforehand the count becomes 4 and 3 is returned.
		''' </summary>
		Public Overridable Shadows Function Add( _
			ByVal Item As OrderInfo.OrderDetailCommissionDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailCommissionDetail)")
            MyBase.Add(Item)
            Return Me.Count() - 1
		End Function

		''' <summary>
		''' Returns the new item made by the base Add, typed as OrderDetailCommissionDetail.
		''' </summary>
		Public Overridable Shadows Function Add() As OrderDetailCommissionDetail
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add
		End Function

		''' <summary>
		''' Typed wrapper that forwards removal of the given item to the base collection.
		''' </summary>
		Public Overridable Shadows Sub Remove( _
			 ByVal Item As OrderInfo.OrderDetailCommissionDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailCommissionDetail)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds the metadata that maps each property to its column, with type, caption, required
		''' flag and range or length limits, and registers it in Schemas. Empty arguments fall back
		''' to _List.FullName and a fixed caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' Depends on InitializeClass having set _List; when it has not, reading FullName
                ' here throws a NullReferenceException.
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Order Detail Commission Detail"
            End If
            ' All ColumnName values below refer to columns of this table.
            objSchema.TableName = "ORDER_DETAIL_COMMISSION_DETAIL"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            ' Each block below follows the same pattern: create a typed property info, set its
            ' mapping and limits, then add it to objSchema.
            Dim prpAddedBy As New StringValuePropertyInfo
            With prpAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                ' MinLength 0 with MaxLength 20 allows values from empty up to 20 characters; the
                ' other string columns use the same form with their own maximum.
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(prpAddedBy)

            Dim prpAddedOn As New DateValuePropertyInfo
            With prpAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpAddedOn)

            ' Unlike AddedBy and AddedOn, this code column does not set IsRequired, so it is
            ' optional in the schema.
            Dim prpAdjustmentReasonCode As New StringValuePropertyInfo
            With prpAdjustmentReasonCode
                .Name = "AdjustmentReasonCode"
                .ColumnName = "ADJUSTMENT_REASON_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Adjustment Reason Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(prpAdjustmentReasonCode)

            Dim prpBaseCommissionableAmount As New DecimalValuePropertyInfo
            With prpBaseCommissionableAmount
                .Name = "BaseCommissionableAmount"
                .ColumnName = "BASE_COMMISSIONABLE_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Base Commissionable Amount"
                .IsValueType = True
                .IsRequired = True
                ' The range allows up to 13 digits before the decimal point and 2 after, for
                ' example 1234567.89, in either sign.
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpBaseCommissionableAmount)

            Dim prpBaseCommissionAmount As New DecimalValuePropertyInfo
            With prpBaseCommissionAmount
                .Name = "BaseCommissionAmount"
                .ColumnName = "BASE_COMMISSION_AMOUNT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Base Commission Amount"
                .IsValueType = True
                .IsRequired = True
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpBaseCommissionAmount)

            ' ChangedBy and ChangedOn are left optional, whereas AddedBy and AddedOn are required.
            Dim prpChangedBy As New StringValuePropertyInfo
            With prpChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(prpChangedBy)

            Dim prpChangedOn As New DateValuePropertyInfo
            With prpChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpChangedOn)

            Dim prpComments As New StringValuePropertyInfo
            With prpComments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            objSchema.Add(prpComments)

            Dim prpCommissionActivityCode As New StringValuePropertyInfo
            With prpCommissionActivityCode
                .Name = "CommissionActivityCode"
                .ColumnName = "COMMISSION_ACTIVITY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commission Activity Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' IsReadOnly.OnUpdate marks the activity code as settable when a record is created
                ' but not changeable when it is updated.
                .IsReadOnly.OnUpdate = True
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(prpCommissionActivityCode)

            Dim prpCommissionActivityDate As New DateValuePropertyInfo
            With prpCommissionActivityDate
                .Name = "CommissionActivityDate"
                .ColumnName = "COMMISSION_ACTIVITY_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commission Activity Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCommissionActivityDate)

            Dim prpCommissionActivityStatusCode As New StringValuePropertyInfo
            With prpCommissionActivityStatusCode
                .Name = "CommissionActivityStatusCode"
                .ColumnName = "COMMISSION_ACT_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commission Activity Status Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(prpCommissionActivityStatusCode)

            Dim prpCommissionActivityStatusDate As New DateValuePropertyInfo
            With prpCommissionActivityStatusDate
                .Name = "CommissionActivityStatusDate"
                .ColumnName = "COMMISSION_ACTIVITY_STATUS_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commission Activity Status Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCommissionActivityStatusDate)

            ' The payment id is optional and limited to 0 through 999999999999, twelve digits.
            Dim prpCommissionPaymentId As New LongValuePropertyInfo
            With prpCommissionPaymentId
                .Name = "CommissionPaymentId"
                .ColumnName = "COMMISSION_PAYMENT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commission Payment Id"
                .IsValueType = True
                .MinValue = 0
                .MaxValue = 999999999999
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCommissionPaymentId)

            Dim prpCommissionPaymentStatusCode As New StringValuePropertyInfo
            With prpCommissionPaymentStatusCode
                .Name = "CommissionPaymentStatusCode"
                .ColumnName = "COMMISSION_PYMT_STATUS_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commission Payment Status Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(prpCommissionPaymentStatusCode)

            Dim prpCommissionPercent As New DecimalValuePropertyInfo
            With prpCommissionPercent
                .Name = "CommissionPercent"
                .ColumnName = "COMMISSION_PCT"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commission Percent"
                .IsValueType = True
                .IsRequired = True
                ' Percent values run from 0 to 999.999, three decimal places; 12.5 fits, while a
                ' negative value is below MinValue.
                .MinValue = 0
                .MaxValue = 999.999D
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpCommissionPercent)

            Dim prpCommissionPriceSourceCode As New StringValuePropertyInfo
            With prpCommissionPriceSourceCode
                .Name = "CommissionPriceSourceCode"
                .ColumnName = "COMMISSION_PRICE_SOURCE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Commission Price Source Code"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.Add(prpCommissionPriceSourceCode)

            ' Unlike the id columns, the concurrency id range also allows negative values down to
            ' -999999999999.
            Dim prpConcurrencyId As New LongValuePropertyInfo
            With prpConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .MinValue = -999999999999
                .MaxValue = 999999999999
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpConcurrencyId)

            ' ManualUpdateFlag and OverrideFlag are booleans typed against YES_NO and are not
            ' marked required.
            Dim prpManualUpdateFlag As New BooleanValuePropertyInfo
            With prpManualUpdateFlag
                .Name = "ManualUpdateFlag"
                .ColumnName = "MANUAL_UPDATE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Manual Update Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpManualUpdateFlag)

            ' The only column with a KeyPosition, so it is the record key; it is auto-numbered,
            ' not generated upfront, and read-only on update.
            Dim prpOrderDetailCommissionDetailId As New LongValuePropertyInfo
            With prpOrderDetailCommissionDetailId
                .Name = "OrderDetailCommissionDetailId"
                .ColumnName = "ORDER_DETAIL_COMMISSION_DETAIL_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Detail Commission Detail Id"
                .MinValue = 0
                .MaxValue = 999999999999
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                ' Keeping the key read-only on update stops an edit from moving a record to a
                ' different key.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpOrderDetailCommissionDetailId)

            Dim prpOrderDetailCommissionId As New LongValuePropertyInfo
            With prpOrderDetailCommissionId
                .Name = "OrderDetailCommissionId"
                .ColumnName = "ORDER_DETAIL_COMMISSION_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Detail Commission Id"
                .IsValueType = True
                .IsRequired = True
                .MinValue = 0
                .MaxValue = 999999999999
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' The parent commission id is read-only on update as well, so a record keeps the
                ' link it was created with.
                .IsReadOnly.OnUpdate = True
            End With
            objSchema.Add(prpOrderDetailCommissionId)

            Dim prpOverrideFlag As New BooleanValuePropertyInfo
            With prpOverrideFlag
                .Name = "OverrideFlag"
                .ColumnName = "OVERRIDE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Override Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(prpOverrideFlag)

            ' The schema is registered only after all its property entries have been added.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Supplies property descriptors for data binding without needing an instance of the
		''' collection.
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Uses the same interface-to-type mapping as InitializeClass, so descriptors describe
            ' the item type used at runtime.
            Dim ItemType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderDetailCommissionDetail))
			' FlattenHierarchy lets the lookup find a public shared PropertyDescriptors method
			' inherited from a base class of the item type.
			Dim MethodInfo As System.Reflection.MethodInfo = ItemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If MethodInfo Is Nothing Then
				' With no such method, reflection over the item type's public properties supplies
				' the descriptors.
				Return TypeDescriptor.GetProperties(ItemType)
			Else
				' The method is shared and takes no parameters, so it is invoked with no target
				' instance and no arguments.
				Return MethodInfo.Invoke(Nothing, Nothing)
			End If
		End Function

	End Class

End Namespace

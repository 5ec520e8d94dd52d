' Defines a bindable, serializable collection of order-detail badge records that maps to the
' ORDER_DETAIL_BADGE table. The key has three parts, in this order: order number, order line
' number and badge sequence. InitializeClass records the interface types for the list and its
' items and resolves the concrete API types through [Global].App. InitializeSchema then describes
' every column, code lookup and computed property to the base framework. Callers load rows by
' calling Fill with the three key parts, which rebuilds the shared Filter before the base Fill
' runs. The typed indexer, Find, FindAll, Expand, Add and Remove then wrap the base collection's
' untyped members.
Namespace OrderInfo
'''<Summary>
'''OrderDetailBadge Collection
'''</Summary>
<Serializable, _
System.ComponentModel.Description("OrderDetailBadges"),  _
System.ComponentModel.Bindable(True), _
System.ComponentModel.ListBindable(True)> _
Public Class OrderDetailBadges
	Inherits Milerel.API.Core.BusinessObjectCollection
	''' <summary>
	''' One logger is shared by all instances of this class. Most members pass BusinessContext with
	''' their trace message, but InitializeClass and InitializeSchema log without it.
	''' </summary>
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"

	''' <summary>
	''' Does no setup of its own. The class-specific name, types and schema come from the
	''' InitializeClass and InitializeSchema overrides below.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Passes the user, organization and organization-unit identifiers to the base unchanged. This
	''' class never reads them itself.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub


	''' <summary>
	''' Passes the name and owning business object to the base. InitializeClass replaces Name only
	''' when its length is zero, so a non-empty name given here is not overwritten by the default.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub


	''' <summary>
	''' This constructor, paired with the Serializable attribute, lets the collection be rebuilt
	''' from serialized data. It forwards info and context to the base without reading them.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub
#End Region

#Region "Initialization"
	''' <summary>
	''' Sets the collection's identity and type metadata. InitializeSchema reads _List from here
	''' when no schema name is passed, so this must have run first.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Applies the default name only when no name is set, so a name given through the (Name,
		' ParentObject) constructor takes precedence.
		If Me.Name.Length = 0 Then Me.Name = "OrderDetailBadges"
		' Tags the collection with the OrderInfo namespace value, which matches the VB namespace
		' the class is declared in.
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
		' _List and _Item hold the declared types. _ListType and _ItemType hold whatever types
		' [Global].App maps them to, so the runtime types can differ from OrderDetailBadges and
		' OrderDetailBadge.
		_List = GetType(OrderDetailBadges)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(OrderDetailBadge)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

	''' <summary>
	''' Typed indexer that hides the base indexer. Any index outside 0 to Count - 1 returns Nothing
	''' instead of throwing. With Count = 3, indexes 0 to 2 return items, while 3 or -1 return
	''' Nothing. Both comparisons are always evaluated because And does not short-circuit, but both
	''' are plain integer tests.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailBadge
		Get
			If nIndex >= 0 And nIndex < Count Then
				' CType throws InvalidCastException if the base holds an element at this index
				' that is not an OrderDetailBadge.
				Return CType(MyBase.Item(nIndex),OrderDetailBadge)
			Else
				Return Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' Returns the first item that satisfies Match, or Nothing when none does. It searches the
	''' collection returned by Expand() rather than iterating Me directly.
	''' </summary>
	Public Overloads Function Find(ByVal Match As Predicate(Of OrderDetailBadge)) As OrderDetailBadge
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailBadge))")
		' The null check comes before Expand, so a missing predicate fails without triggering any
		' expansion.
		If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
		Dim obj As OrderDetailBadges = Expand()
		' FirstOrDefault stops at the first match, so later items are not tested. When nothing
		' matches, the result is Nothing.
		Return (From item As OrderDetailBadge In obj Where Match(item)).FirstOrDefault()
	End Function

	''' <summary>
	''' Same search as Find, but it collects every match in expansion order into a new List. The
	''' result is never Nothing; with no matches it is an empty list.
	''' </summary>
	Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderDetailBadge)) As Global.System.Collections.Generic.List(Of OrderDetailBadge)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailBadge))")
            ' Rejects a null predicate before Expand is called, matching Find.
            If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
            Dim obj As OrderDetailBadges = Expand()
            ' ToList copies the matches, so later changes to the collection do not change the
            ' returned list.
            Return (From item As OrderDetailBadge In obj Where Match(item)).ToList()
	End Function

	''' <summary>
	''' Typed wrapper around the base Expand. CType passes Nothing through unchanged, but it throws
	''' InvalidCastException if the base returns a collection of another type.
	''' </summary>
	Public Shadows Function Expand() As OrderDetailBadges
		_logger.Debug(BusinessContext, "Executing Expand()")
		Return CType(MyBase.Expand(), OrderDetailBadges)
	End Function

	''' <summary>
	''' Forwards the filter to the base Expand unchanged and narrows the result to this type, with
	''' the same cast rules as the parameterless overload.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As OrderDetailBadges
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter), OrderDetailBadges)
	End Function

	''' <summary>
	''' Also forwards the append flag untouched. Its effect is decided entirely by the base Expand.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As OrderDetailBadges
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return CType(MyBase.Expand(newFilter, append), OrderDetailBadges)
	End Function

	''' <summary>
	''' Loads the rows that match one full key. For example, Fill("A100", 2, 5) leaves Filter
	''' holding OrderNumber = "A100", OrderLineNumber = "2" and BadgeSeq = "5", then runs the
	''' parameterless Fill. The filter names match the schema property names declared in
	''' InitializeSchema.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Integer, ByVal BadgeSeq As Integer)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Integer,ByVal BadgeSeq As Integer)")
		' Clearing the filter first stops criteria from an earlier call from being combined with
		' this key.
		Filter.Reset()
		Filter.Add("OrderNumber", OrderNumber)
		' CStr turns the integer into its text form, so 2 becomes "2". The filter receives strings
		' even for the Int32 key properties.
		Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
		Filter.Add("BadgeSeq", CStr(BadgeSeq))
		' The parameterless Fill runs against the filter built just above. Because this overload
		' is Overridable, a subclass can replace the whole key-based load.
		Me.Fill()
	End Sub

	''' <summary>
	''' Adds an existing item through the base and reports Count - 1 after the add. For example, if
	''' the collection holds 4 items afterward, the method returns 3.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As OrderDetailBadge) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailBadge)")
		MyBase.Add(Item)
		Return Me.Count - 1
	End Function

	''' <summary>
	''' Lets the base create the new element, then casts it to OrderDetailBadge. The cast fails if
	''' the created element is of another type.
	''' </summary>
	Public Overridable Overloads Function Add() As OrderDetailBadge
		_logger.Debug(BusinessContext, "Executing Add()")
		Return CType(MyBase.Add(), OrderDetailBadge)
	End Function

	''' <summary>
	''' Forwards to the base Remove without any checks of its own.
	''' </summary>
	Public Overridable Overloads Sub Remove(ByVal Item As OrderDetailBadge)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailBadge)")
		MyBase.Remove(Item)
	End Sub

	''' <summary>
	''' Builds one Schema for the collection and registers it at the end. Each property info sets a
	''' property name, a database column, a CLR type, a caption, a TypeRef and, where given, length
	''' or numeric limits. They are added in the order declared. The optional arguments override
	''' only the schema name and item caption.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		'EXPLICIT DATA CLASS
		Dim iSchema As New Milerel.API.Core.Schema()
		' IsNullOrEmpty treats Nothing and "" alike, so either value falls back to the default
		' name.
		If Not String.IsNullOrEmpty(strFullName) Then
			iSchema.Name = strFullName
		Else
			' Relies on _List having been set in InitializeClass. If _List were Nothing here,
			' reading FullName would throw.
			iSchema.Name = _List.FullName
		End If

		If Not String.IsNullOrEmpty(strItemCaption) Then
			iSchema.ItemCaption = strItemCaption
		Else
			' Default caption used when strItemCaption is Nothing or empty.
			iSchema.ItemCaption = "Order Detail Badge"
		End If
		' Every property below that sets a ColumnName refers to a column of this table.
		iSchema.TableName = "ORDER_DETAIL_BADGE"
		iSchema.UsePrimarySearchGroup = True

		' Marks the source as a table, as opposed to other database object types in the same
		' enumeration.
		iSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table


		' Required audit column for the creating user, limited to 20 characters. It shares its
		' USER_ID TypeRef and length with ChangedBy.
		Dim iProp_AddedBy As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_AddedBy
                            .Name = "AddedBy"
                            .ColumnName = "ADDOPER"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Added by"
                            .IsValueType = true
                            .IsRequired = True
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "USER_ID"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 20
                        End With
		iSchema.Add(iProp_AddedBy)

		' Date properties set no length or range limits. Only name, column, type and TypeRef
		' distinguish them.
		Dim iProp_AddedOn As New Milerel.API.Core.DateValuePropertyInfo()
                        with iProp_AddedOn
                            .Name = "AddedOn"
                            .ColumnName = "ADDDATE"
                            .Type = GetType(System.DateTime)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Added on"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "datetime"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                        End With
		iSchema.Add(iProp_AddedOn)

		' Third and last key part. It is flagged as auto-numbered but not generated upfront, and
		' its range is -9999 to 9999. Fill supplies it as the third filter value.
		Dim iProp_BadgeSeq As New Milerel.API.Core.IntegerValuePropertyInfo()
                        with iProp_BadgeSeq
                            .Name = "BadgeSeq"
                            .ColumnName = "BADGE_SEQ"
                            .Type = GetType(System.Int32)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Badge Sequence"
                            .IsValueType = true
                            .IsRequired = True
                            .KeyPosition = 3
                            .IsAutoNumbered = True
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "SUB_SEQUENCE"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MinValue = -9999
                            .MaxValue = 9999
                        End With
		iSchema.Add(iProp_BadgeSeq)

		' Booth number text limited to 9 characters.
		Dim iProp_BoothNumber As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_BoothNumber
                            .Name = "BoothNumber"
                            .ColumnName = "BOOTH_NO"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Booth Number"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "BOOTH_NUMBER"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 9
                        End With
		iSchema.Add(iProp_BoothNumber)

		' Audit column for the last modifying user. Unlike AddedBy, it is not required.
		Dim iProp_ChangedBy As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_ChangedBy
                            .Name = "ChangedBy"
                            .ColumnName = "MODOPER"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Modified by"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "USER_ID"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 20
                        End With
		iSchema.Add(iProp_ChangedBy)

		Dim iProp_ChangedOn As New Milerel.API.Core.DateValuePropertyInfo()
                        with iProp_ChangedOn
                            .Name = "ChangedOn"
                            .ColumnName = "MODDATE"
                            .Type = GetType(System.DateTime)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Modified on"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "datetime"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                        End With
		iSchema.Add(iProp_ChangedOn)

		' City text limited to 40 characters.
		Dim iProp_City As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_City
                            .Name = "City"
                            .ColumnName = "CITY"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "City"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "ADDRESS_CITY"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 40
                        End With
		iSchema.Add(iProp_City)

		' Company name limited to 60 characters.
		Dim iProp_CompanyName As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_CompanyName
                            .Name = "CompanyName"
                            .ColumnName = "COMPANY_NAME"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Company"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "COMPANY_NAME"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 60
                        End With
		iSchema.Add(iProp_CompanyName)

		' Long-valued concurrency column. Its range is 0 to 999999999999, so negative values fall
		' outside the declared limits.
		Dim iProp_ConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo()
                        with iProp_ConcurrencyId
                            .Name = "ConcurrencyId"
                            .ColumnName = "CONCURRENCY_ID"
                            .Type = GetType(System.Int64)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Concurrency ID"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "CONCURRENCY_ID"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MinValue = 0
                            .MaxValue = 999999999999
                        End With
		iSchema.Add(iProp_ConcurrencyId)

		' Name parts are plain varchar or named TypeRefs with their own lengths: first name 40,
		' last name 60, nickname 40.
		Dim iProp_FirstName As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_FirstName
                            .Name = "FirstName"
                            .ColumnName = "FIRST_NAME"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "First Name"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "varchar"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 40
                        End With
		iSchema.Add(iProp_FirstName)

		' Full name is required and allows up to 80 characters. It is the only required name
		' column.
		Dim iProp_FullName As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_FullName
                            .Name = "FullName"
                            .ColumnName = "FULL_NAME"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Full Name"
                            .IsValueType = true
                            .IsRequired = True
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "FULL_NAME"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 80
                        End With
		iSchema.Add(iProp_FullName)

		Dim iProp_LastName As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_LastName
                            .Name = "LastName"
                            .ColumnName = "LAST_NAME"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Last Name"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "LAST_NAME"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 60
                        End With
		iSchema.Add(iProp_LastName)

		' This Int64 ID sets only MaxValue. RelatedProductId, which shares the NUMERIC_ID TypeRef,
		' declares both a MinValue of 0 and a MaxValue.
		Dim iProp_MeetingBadgeConfigMasterId As New Milerel.API.Core.LongValuePropertyInfo()
                        with iProp_MeetingBadgeConfigMasterId
                            .Name = "MeetingBadgeConfigMasterId"
                            .ColumnName = "MTG_BADGE_CONFIG_MASTER_ID"
                            .Type = GetType(System.Int64)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Meeting Badge Config Master Id"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "NUMERIC_ID"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxValue = 999999999999
                        End With
		iSchema.Add(iProp_MeetingBadgeConfigMasterId)

		Dim iProp_Nickname As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_Nickname
                            .Name = "Nickname"
                            .ColumnName = "NICKNAME"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Nickname"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "varchar"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 40
                        End With
		iSchema.Add(iProp_Nickname)

		' Second key part, with range -999 to 999. Fill passes this value as the OrderLineNumber
		' filter.
		Dim iProp_OrderLineNumber As New Milerel.API.Core.IntegerValuePropertyInfo()
                        with iProp_OrderLineNumber
                            .Name = "OrderLineNumber"
                            .ColumnName = "ORDER_LINE_NO"
                            .Type = GetType(System.Int32)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Line"
                            .IsValueType = true
                            .IsRequired = True
                            .KeyPosition = 2
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "numeric"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MinValue = -999
                            .MaxValue = 999
                        End With
		iSchema.Add(iProp_OrderLineNumber)

		' First key part, limited to 10 characters. Fill's OrderNumber argument filters on it.
		Dim iProp_OrderNumber As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_OrderNumber
                            .Name = "OrderNumber"
                            .ColumnName = "ORDER_NO"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Order Number"
                            .IsValueType = true
                            .IsRequired = True
                            .KeyPosition = 1
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "ORDER_NO"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 10
                        End With
		iSchema.Add(iProp_OrderNumber)

		' The only property here with an explicit DefaultValue. Paid starts as False.
		Dim iProp_PaidFlag As New Milerel.API.Core.BooleanValuePropertyInfo()
                        with iProp_PaidFlag
                            .Name = "PaidFlag"
                            .ColumnName = "PAID_FLAG"
                            .Type = GetType(System.Boolean)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Paid"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "YES_NO"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .DefaultValue = False
                        End With
		iSchema.Add(iProp_PaidFlag)

		' Postal code text limited to 15 characters.
		Dim iProp_PostalCode As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_PostalCode
                            .Name = "PostalCode"
                            .ColumnName = "POSTAL_CODE"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Postal Code"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "POSTAL_CODE"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 15
                        End With
		iSchema.Add(iProp_PostalCode)

		' Job title limited to 80 characters, using the generic varchar TypeRef.
		Dim iProp_PrimaryJobTitle As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_PrimaryJobTitle
                            .Name = "PrimaryJobTitle"
                            .ColumnName = "PRIMARY_JOB_TITLE"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Primary Job Title"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "varchar"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 80
                        End With
		iSchema.Add(iProp_PrimaryJobTitle)

		' Print counter with range -99999 to 99999. PrintDate below stores the matching timestamp
		' column.
		Dim iProp_PrintCount As New Milerel.API.Core.IntegerValuePropertyInfo()
                        with iProp_PrintCount
                            .Name = "PrintCount"
                            .ColumnName = "PRINT_COUNT"
                            .Type = GetType(System.Int32)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Print Count"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "COUNT_SMALL"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MinValue = -99999
                            .MaxValue = 99999
                        End With
		iSchema.Add(iProp_PrintCount)

		Dim iProp_PrintDate As New Milerel.API.Core.DateValuePropertyInfo()
                        with iProp_PrintDate
                            .Name = "PrintDate"
                            .ColumnName = "PRINT_DATE"
                            .Type = GetType(System.DateTime)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Print Date"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "datetime"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                        End With
		iSchema.Add(iProp_PrintDate)

		' Long-valued related-product reference with range 0 to 999999999999.
		Dim iProp_RelatedProductId As New Milerel.API.Core.LongValuePropertyInfo()
                        with iProp_RelatedProductId
                            .Name = "RelatedProductId"
                            .ColumnName = "RELATED_PRODUCT_ID"
                            .Type = GetType(System.Int64)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Related Product Id"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "NUMERIC_ID"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MinValue = 0
                            .MaxValue = 999999999999
                        End With
		iSchema.Add(iProp_RelatedProductId)

		' State text limited to 40 characters. It declares the same TypeRef as City.
		Dim iProp_State As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_State
                            .Name = "State"
                            .ColumnName = "STATE"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "State"
                            .IsValueType = true
                            .IsNumberGeneratedUpfront = False
                            .Unicode = False
                            .TypeRef = "ADDRESS_CITY"
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                            .MaxLength = 40
                        End With
		iSchema.Add(iProp_State)

		' Required code property whose values come from the AppCodeLookup literal lookup. That
		' lookup is narrowed by two parameters: Subsystem "MTG" and Type "BADGE_TYPE". It is the
		' only property here marked for advanced search.
		Dim iProp_BadgeTypeCode As New Milerel.API.Core.CodePropertyInfo()
						with iProp_BadgeTypeCode 
							.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Literal
							.LookupName = "AppCodeLookup"
							.Name = "BadgeTypeCode"
							.ColumnName = "BADGE_TYPE_CODE"
							.Type = GetType(System.String)
							.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
							.Caption = "Badge Type"
							.IsValueType = True
							.IsRequired = True
							.IsAvailableforAdvancedSearch = True
                            .Unicode = False
							.TypeRef = "CODE_CODE"
							.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
							.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MTG", False))
							.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "BADGE_TYPE", False))

						End With
		iSchema.Add(iProp_BadgeTypeCode)

		' Country code uses a separate lookup, AppCountryLookup, and passes no parameters, unlike
		' the two AppCodeLookup codes.
		Dim iProp_CountryCode As New Milerel.API.Core.CodePropertyInfo()
						with iProp_CountryCode 
							.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Literal
							.LookupName = "AppCountryLookup"
							.Name = "CountryCode"
							.ColumnName = "COUNTRY_CODE"
							.Type = GetType(System.String)
							.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
							.Caption = "Country Code"
							.IsValueType = True
                            .Unicode = False
							.TypeRef = "COUNTRY_CODE"
							.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

						End With
		iSchema.Add(iProp_CountryCode)

		' Uses the same lookup and Subsystem as BadgeTypeCode. Only the Type parameter, "RATE",
		' differs, and this code is optional.
		Dim iProp_RateCode As New Milerel.API.Core.CodePropertyInfo()
						with iProp_RateCode 
							.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Literal
							.LookupName = "AppCodeLookup"
							.Name = "RateCode"
							.ColumnName = "RATE_CODE"
							.Type = GetType(System.String)
							.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
							.Caption = "Rate Code"
							.IsValueType = True
                            .Unicode = False
							.TypeRef = "CODE_CODE"
							.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
							.Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "MTG", False))
							.Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "RATE", False))

						End With
		iSchema.Add(iProp_RateCode)

		' Object-valued property typed as a MeetingInfo badge configuration collection. It sets no
		' ColumnName, so it is not mapped to a column of ORDER_DETAIL_BADGE.
		Dim iProp_BadgeFields As New Milerel.API.Core.ObjectValuePropertyInfo()
                        with iProp_BadgeFields
                            .Name = "BadgeFields"
                            .Type = GetType(Milerel.API.Generated.MeetingInfo.MeetingBadgeConfigDetails)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Badge Fields"
                            .IsValueType = true
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                        End With
		iSchema.Add(iProp_BadgeFields)

		' This property, MiddleName and SubCustomerId set neither ColumnName, TypeRef nor Unicode.
		' Unlike the column-backed properties above, none of them is tied to a table column.
		Dim iProp_MasterCustomerId As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_MasterCustomerId
                            .Name = "MasterCustomerId"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Master Customer Id"
                            .IsValueType = true
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                        End With
		iSchema.Add(iProp_MasterCustomerId)

		Dim iProp_MiddleName As New Milerel.API.Core.StringValuePropertyInfo()
                        with iProp_MiddleName
                            .Name = "MiddleName"
                            .Type = GetType(System.String)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Middle Name"
                            .IsValueType = true
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                        End With
		iSchema.Add(iProp_MiddleName)

		' Int32 property without a column mapping or range limits.
		Dim iProp_SubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo()
                        with iProp_SubCustomerId
                            .Name = "SubCustomerId"
                            .Type = GetType(System.Int32)
                            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                            .Caption = "Sub Customer Id"
                            .IsValueType = true
                            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                        End With
		iSchema.Add(iProp_SubCustomerId)

		' The schema is registered only after every property has been added, so the framework sees
		' the complete definition at once.
		Schemas.Add(iSchema)

		_logger.Debug("Exiting InitializeSchema")
	End Sub

	''' <summary>
	''' Returns the property descriptors of the concrete item type mapped from OrderDetailBadge. If
	''' that type has its own static PropertyDescriptors method, its result is used; otherwise
	''' standard TypeDescriptor reflection supplies them.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim APIType As System.Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailBadge))
		' FlattenHierarchy together with Static and Public lets the lookup find a public static
		' PropertyDescriptors method declared on a base class of the API type.
		Dim iMethodInfo As System.Reflection.MethodInfo = APIType.GetMethod("PropertyDescriptors",(System.Reflection.BindingFlags.FlattenHierarchy Or (System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)))
		If iMethodInfo Is Nothing Then
			' Fallback when no such method exists: TypeDescriptor lists the API type's properties
			' through the standard component model.
			Return System.ComponentModel.TypeDescriptor.GetProperties(APIType)
		Else
			' Invoked with no target and no arguments because the method is static and
			' parameterless. CType throws if it returns something other than a
			' PropertyDescriptorCollection.
			Return CType(iMethodInfo.Invoke(Nothing, Nothing), Global.System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function
#End Region

#Region " Operations "

#End Region

End Class
End Namespace

' Defines a typed collection of exhibition space credit items on top of BusinessObjectCollection,
' plus the schema that maps each item property to a column of the XBT_SPACE_CREDIT table.
' InitializeClass records the declared list and item types and the implementation types the
' application resolves for them. InitializeSchema reads the list type recorded there to name the
' schema. The public members are thin wrappers that write a debug entry, call the base class and
' cast results to ExhibitionSpaceCredit or ExhibitionSpaceCredits. Find and FindAll always call
' Expand first and filter its result in memory, while Fill(id) replaces the current filter with a
' single key condition before loading.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.Linq.Expressions
Imports System.Reflection
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace ExhibitionInfo
	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below, and the binding
	''' attributes let the collection be used as a bindable list.
	''' </summary>
	<Serializable()> _
	<ComponentModel.Description("ExhibitionSpaceCredits")> _
	<ComponentModel.Bindable(True)>
	<ComponentModel.ListBindable(True)>
	Public Class ExhibitionSpaceCredits
		Inherits BusinessObjectCollection
		''' <summary>
		''' A single logger is shared by every instance, and each wrapper below logs through it
		''' before delegating to the base class.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit straight to the base constructor
		''' without checking them.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' InitializeClass replaces the name only when it is empty, so a non-empty name given here
		''' is kept.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

    ''' <summary>
    ''' Deserialization constructor, which the runtime needs to rebuild a Serializable object; all
    ''' state is restored by the base class.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
      End Sub

		''' <summary>
		''' Sets the name, namespace and the declared and resolved list and item types;
		''' InitializeSchema reads _List.FullName, so it depends on this having run first.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If Me.Name.Length = 0 Then Me.Name = "ExhibitionSpaceCredits"
			Me.MilerelNamespace = NamespaceEnum.ExhibitionInfo
			Me._List = GetType(ExhibitionSpaceCredits)
			' The resolved type is whatever the application maps the declared type to, and it may
			' be a different class from ExhibitionSpaceCredits.
			Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(ExhibitionSpaceCredit)
			Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

    ''' <summary>
    ''' Returns Nothing for an index out of range instead of throwing; with Count = 3, indexes 0 to
    ''' 2 return items, while 3 or -1 return Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ExhibitionSpaceCredit
      Get
        If (nIndex >= 0 And nIndex < Me.Count) Then
          Return CType(MyBase.Item(nIndex), ExhibitionSpaceCredit)
          Else
            Return Nothing
          End If
        End Get
      End Property

    ''' <summary>
    ''' A null predicate throws ArgumentNullException before any expansion happens; otherwise the
    ''' result is the first element of the expanded collection that matches, or Nothing if none
    ''' does.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of ExhibitionSpaceCredit)) As ExhibitionSpaceCredit
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ExhibitionSpaceCredit))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      ' The search runs over what Expand returns, not over Me directly, so each call repeats the
      ' expansion.
      Dim expanded = Me.Expand()
      Return expanded.Select(Of ExhibitionSpaceCredit)(Function(obj) CType(obj, ExhibitionSpaceCredit)).Where(Function(obj) Match(obj)).FirstOrDefault
    End Function

    Public Overloads Function FindAll(ByVal Match As Predicate(Of ExhibitionSpaceCredit)) As List(Of ExhibitionSpaceCredit)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ExhibitionSpaceCredit))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      Dim expanded = Me.Expand()
      ' ToList builds a new list that is empty when nothing matches, and adding to or removing
      ' from it does not change the collection.
      Return expanded.Select(Of ExhibitionSpaceCredit)(Function(obj) CType(obj, ExhibitionSpaceCredit)).Where(Function(obj) Match(obj)).ToList

    End Function

    ''' <summary>
    ''' The base result is converted to ExhibitionSpaceCredits on return, so it must be an instance
    ''' of this type or the conversion fails at run time.
    ''' </summary>
    Public Overloads Function Expand() As ExhibitionSpaceCredits
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
      Return MyBase.Expand()
    End Function

    ''' <summary>
    ''' Forwards the filter unchanged, and the result goes through the same conversion as the
    ''' parameterless overload.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter) As ExhibitionSpaceCredits
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
      Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append flag is forwarded as given, so how it combines with existing content is decided
    ''' by the base class.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ExhibitionSpaceCredits
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return MyBase.Expand(newFilter, append)
    End Function

    ''' <summary>
    ''' Loads by key. Reset runs first so that earlier filter conditions do not narrow the query,
    ''' and the id is passed as text, so 42 becomes "42".
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal ExhibitionSpaceCreditId As Long)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ExhibitionSpaceCreditId As Long)")
      Filter.Reset()
      ' The filter name must match the key property name declared in InitializeSchema.
      Filter.Add("ExhibitionSpaceCreditId", CStr(ExhibitionSpaceCreditId))
      Me.Fill()
    End Sub


    ''' <summary>
    ''' Reports the new item's position as the last index after the base add: if Count is 2 before
    ''' the call, it becomes 3 and 2 is returned.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As ExhibitionSpaceCredit) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ExhibitionInfo.ExhibitionSpaceCredit)")
      MyBase.Add(Item)
      Return Me.Count - 1
    End Function

		''' <summary>
		''' The base class creates the item, and the returned object is the one now held in the
		''' collection.
		''' </summary>
		Public Overridable Overloads Function Add() As ExhibitionSpaceCredit
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return MyBase.Add()
		End Function

    Public Overridable Overloads Sub Remove(ByVal Item As ExhibitionSpaceCredit)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ExhibitionInfo.ExhibitionSpaceCredit)")
      MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' A Nothing or empty full name falls back to the list type's full name, and a Nothing or empty
    ''' caption falls back to "Exhibition Space Credit".
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim Schema As New Schema
      If String.IsNullOrEmpty(strFullName) Then Schema.Name = Me._List.FullName Else Schema.Name = strFullName
      If String.IsNullOrEmpty(strItemCaption) Then Schema.ItemCaption = "Exhibition Space Credit" Else Schema.ItemCaption = strItemCaption
      ' Every property added below names a column of this table, and UsePrimarySearchGroup is
      ' switched on for the schema.
      Schema.TableName = "XBT_SPACE_CREDIT"
      Schema.UsePrimarySearchGroup = True
      Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

      ' Each property info pairs a property Name with a ColumnName, and its info class matches
      ' .Type; string properties carry a MaxLength, 20 here.
      Dim propAddedBy As New StringValuePropertyInfo
      With propAddedBy
        .Name = "AddedBy"
        .ColumnName = "ADDOPER"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Added by"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 20
      End With
      Schema.Add(propAddedBy)

      ' Date properties set no length or range, and this one is not required.
      Dim propAddedOn As New DateValuePropertyInfo
      With propAddedOn
        .Name = "AddedOn"
        .ColumnName = "ADDDATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Added on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Protected
      End With
      Schema.Add(propAddedOn)

      ' A Boolean property whose TypeRef is YES_NO.
      Dim propARTransactionFlag As New BooleanValuePropertyInfo
      With propARTransactionFlag
        .Name = "ARTransactionFlag"
        .ColumnName = "FAR_TXN_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "AR Txn"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = AccessModifiers.Protected
      End With
      Schema.Add(propARTransactionFlag)

      Dim propChangedBy As New StringValuePropertyInfo
      With propChangedBy
        .Name = "ChangedBy"
        .ColumnName = "MODOPER"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Modified by"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "USER_ID"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 20
      End With
      Schema.Add(propChangedBy)

      Dim propChangedOn As New DateValuePropertyInfo
      With propChangedOn
        .Name = "ChangedOn"
        .ColumnName = "MODDATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Modified on"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Protected
      End With
      Schema.Add(propChangedOn)

      Dim propComments As New StringValuePropertyInfo
      With propComments
        .Name = "Comments"
        .ColumnName = "COMMENTS"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Comments"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "COMMENTS_LONG"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 2000
      End With
      Schema.Add(propComments)

      ' Range 0 to 999999999999, which is twelve digits.
      Dim propConcurrencyId As New LongValuePropertyInfo
      With propConcurrencyId
        .Name = "ConcurrencyId"
        .ColumnName = "CONCURRENCY_ID"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Concurrency ID"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CONCURRENCY_ID"
        .AccessModifier = AccessModifiers.Protected
				.MinValue = 0
				.MaxValue = 999999999999
      End With
      Schema.Add(propConcurrencyId)

      ' Required, and read-only on update, so the amount is set when the row is inserted and not
      ' changed afterwards; the range of ±9999999999999.99 allows thirteen integer digits and two
      ' decimals.
      Dim propCreditAmount As New DecimalValuePropertyInfo
      With propCreditAmount
        .Name = "CreditAmount"
        .ColumnName = "CREDIT_AMOUNT"
        .Type = GetType(Decimal)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Credit Amount"
        .IsValueType = True
        .IsRequired = True
        .IsReadOnly.OnUpdate = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "AMOUNT"
        .AccessModifier = AccessModifiers.Protected
				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D
      End With
      Schema.Add(propCreditAmount)

      ' The only property with a KeyPosition, so the key is a single column; it is auto-numbered
      ' rather than generated upfront, and Fill(id) filters on it by this Name.
      Dim propExhibitionSpaceCreditId As New LongValuePropertyInfo
      With propExhibitionSpaceCreditId
        .Name = "ExhibitionSpaceCreditId"
        .ColumnName = "XBT_SPACE_CREDIT_ID"
        .Type = GetType(Long)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Space Credit ID"
        .IsAutoNumbered = True
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "NUMERIC_ID"
        .AccessModifier = AccessModifiers.Protected
				.MinValue = 0
				.MaxValue = 999999999999
      End With
      Schema.Add(propExhibitionSpaceCreditId)

      ' Line numbers are limited to -999 through 999, the same range as OrderLineNumber.
      Dim propLinkedOrderLineNumber As New IntegerValuePropertyInfo
      With propLinkedOrderLineNumber
        .Name = "LinkedOrderLineNumber"
        .ColumnName = "LINKED_ORDER_LINE_NO"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Linked Line"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = AccessModifiers.Protected
				.MinValue = -999
				.MaxValue = 999
      End With
      Schema.Add(propLinkedOrderLineNumber)

      ' Together with the linked line and show code, this mirrors the OrderNumber, OrderLineNumber
      ' and ShowCode columns, with the same types and lengths.
      Dim propLinkedOrderNumber As New StringValuePropertyInfo
      With propLinkedOrderNumber
        .Name = "LinkedOrderNumber"
        .ColumnName = "LINKED_ORDER_NO"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Linked Order Number"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORDER_NO"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 10
      End With
      Schema.Add(propLinkedOrderNumber)

      Dim propLinkedShowCode As New StringValuePropertyInfo
      With propLinkedShowCode
        .Name = "LinkedShowCode"
        .ColumnName = "LINKED_SHOW_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Linked Exhibition"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "PRODUCT_CODE"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 24
      End With
      Schema.Add(propLinkedShowCode)

      ' Unlike the other strings, this MaxLength is read at run time.
      Dim propMasterCustomerId As New StringValuePropertyInfo
      With propMasterCustomerId
        .Name = "MasterCustomerId"
        .ColumnName = "MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Exhibitor ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = AccessModifiers.Protected
				' The length comes from the cached CUS parameter CUSTOMER_ID_LENGTH each time the
				' schema is built, looked up with a fresh BusinessContext; CInt throws if the
				' stored value is not numeric.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
      End With
      Schema.Add(propMasterCustomerId)

      Dim propOrderLineNumber As New IntegerValuePropertyInfo
      With propOrderLineNumber
        .Name = "OrderLineNumber"
        .ColumnName = "ORDER_LINE_NO"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Line"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = AccessModifiers.Protected
				.MinValue = -999
				.MaxValue = 999
      End With
      Schema.Add(propOrderLineNumber)

      Dim propOrderNumber As New StringValuePropertyInfo
      With propOrderNumber
        .Name = "OrderNumber"
        .ColumnName = "ORDER_NO"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Order Number"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORDER_NO"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 10
      End With
      Schema.Add(propOrderNumber)

      ' Organization and org unit share the ORG type reference and the same 8-character limit.
      Dim propOrganizationId As New StringValuePropertyInfo
      With propOrganizationId
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Organization"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 8
      End With
      Schema.Add(propOrganizationId)

      Dim propOrganizationUnitId As New StringValuePropertyInfo
      With propOrganizationUnitId
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Org Unit"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 8
      End With
      Schema.Add(propOrganizationUnitId)

      Dim propShowCode As New StringValuePropertyInfo
      With propShowCode
        .Name = "ShowCode"
        .ColumnName = "SHOW_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Exhibition"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "PRODUCT_CODE"
        .AccessModifier = AccessModifiers.Protected
				.MaxLength = 24
      End With
      Schema.Add(propShowCode)

      ' An Integer limited to 0 through 999, unlike the string-valued MasterCustomerId.
      Dim propSubCustomerId As New IntegerValuePropertyInfo
      With propSubCustomerId
        .Name = "SubCustomerId"
        .ColumnName = "SUB_CUSTOMER_ID"
        .Type = GetType(Integer)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Sub ID"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUB_SEQUENCE"
        .AccessModifier = AccessModifiers.Protected
				.MinValue = 0
				.MaxValue = 999
      End With
      Schema.Add(propSubCustomerId)

      Dim propTransactionDate As New DateValuePropertyInfo
      With propTransactionDate
        .Name = "TransactionDate"
        .ColumnName = "TXN_DATE"
        .Type = GetType(Date)
        .PropertyType = PropertyTypeEnum.Value
        .Caption = "Txn Date"
        .IsValueType = True
        .IsRequired = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "datetime"
        .AccessModifier = AccessModifiers.Protected
      End With
      Schema.Add(propTransactionDate)

      ' A code property validated through AppCodeLookup; its Name is "ActionCode", which is the
      ' name used, not the variable name.
      Dim propXbtActionCode As New CodePropertyInfo
      With propXbtActionCode
        .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
        .LookupName = "AppCodeLookup"
        .Name = "ActionCode"
        .ColumnName = "ACTION_CODE"
        .Type = GetType(String)
        .PropertyType = PropertyTypeEnum.Code
        .Caption = "Action"
        .IsValueType = True
        .IsRequired = True
        .Unicode = False
        .TypeRef = "CODE_CODE"
        .AccessModifier = AccessModifiers.Protected
        ' These two parameters, Subsystem XBT and Type CREDIT_TXN_TYPE, are passed with the lookup
        ' to restrict the codes it returns.
        .Parameters.Add(New CodeParameter("Subsystem", "XBT", False))
        .Parameters.Add(New CodeParameter("Type", "CREDIT_TXN_TYPE", False))
      End With
      Schema.Add(propXbtActionCode)

      ' The schema is registered only after all of its properties have been added.
      Me.Schemas.Add(Schema)

      _logger.Debug("Exiting InitializeSchema")
    End Sub
		''' <summary>
		''' Resolves the item implementation type and uses its own public static PropertyDescriptors
		''' method, inherited ones included through FlattenHierarchy, if one exists; otherwise it
		''' returns the descriptors TypeDescriptor reports for that type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(ExhibitionSpaceCredit))
			Dim method As MethodInfo = type.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)

			'If we implemented our own method to return property descriptors then invoke it, otherwise just return the default descriptors
			If method IsNot Nothing Then

				' Invoked with no instance and no arguments, which fits a static parameterless
				' method; the result is cast to PropertyDescriptorCollection.
				Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			Else

				Return TypeDescriptor.GetProperties(type)
			End If
		End Function

	End Class
End Namespace

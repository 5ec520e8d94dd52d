' Keeps a typed, bindable list of OrderProductQuestionAnswer objects on top of
' BusinessObjectCollection. InitializeClass records the list and item types, and InitializeSchema
' describes how each item property maps to a column of ORD_PRODUCT_QUESTION_ANSWER. Fill(id)
' narrows the shared Filter to one answer ID and then runs the base load. Find and FindAll apply a
' predicate to whatever the base Expand returns. Item, Add and Remove mostly cast base results to
' the item type, with Item returning Nothing for an out-of-range index.
Imports System.ComponentModel

Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace OrderInfo
''' <summary>
''' OrderProductQuestionAnswers Business Object Collection Class
''' </summary>
<Description("OrderProductQuestionAnswers")> _
<Bindable(true)> _
<ListBindable(true)> _
<Serializable()> _
Public Class OrderProductQuestionAnswers
	Inherits BusinessObjectCollection
	
	''' <summary>
	''' One logger is shared by every instance of this class, so debug output from all instances
	''' goes to the same logger.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	''' <summary>
	''' Deserialization constructor paired with the Serializable attribute; it hands the stored
	''' state straight to the base class.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub
	
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		
		' Keeps any name that is already set and falls back to the class name only when the name
		' is empty.
		If Me.Name.Length = 0 Then
			Me.Name = "OrderProductQuestionAnswers"
		End If
		Me.MilerelNamespace = NamespaceEnum.OrderInfo

		' _List and _Item keep the declared types, while _ListType and _ItemType keep whatever
		' App.GetAPITypeForInterface maps them to. InitializeSchema reads _List.FullName when no
		' name is passed, so this must run before it.
		_List = GetType(OrderProductQuestionAnswers)
		_ListType = App.GetAPITypeForInterface(_List)
		
		_Item = GetType(OrderProductQuestionAnswer)
		_ItemType = App.GetAPITypeForInterface(_Item)

		_logger.Debug("Exiting InitializeClass()")
	End Sub
	
	''' <summary>
	''' Returns an item in the collection based on index for the collection 
	''' </summary>
	Default Public ReadOnly Property Item(ByVal nIndex As Integer) As OrderProductQuestionAnswer
		Get
			' An index outside 0 to Count-1 returns Nothing instead of throwing. With three items,
			' indexes -1 and 3 both give Nothing.
			If (nIndex >= 0) And (nIndex < Me.Count) Then
				Return CType(MyBase.Item(nIndex), OrderProductQuestionAnswer)
			Else
				Return Nothing
			End If
		End Get
	End Property
	
	''' <summary>
	''' Provides implementation for the Find method required by Milerel 
	''' </summary>
	Public Function Find(ByVal Match As Predicate(Of OrderProductQuestionAnswer)) As OrderProductQuestionAnswer
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderProductQuestionAnswer))")
		
		' A null predicate is rejected before any Expand call is made.
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		
		' The search runs over the collection returned by Expand(), not over Me directly.
		Dim l as OrderProductQuestionAnswers = Expand()
		' Each element is cast to the item type before the predicate sees it. The first match is
		' returned, or Nothing when no element matches.
		Return (l.Select(of OrderProductQuestionAnswer)(Function(obj) CType(obj, OrderProductQuestionAnswer))).Where(Function(obj) Match(obj)).FirstOrDefault()
		
	End Function

	''' <summary>
	''' Provides implementation for the FindAll method required by Milerel 
	''' </summary>
	Public Function FindAll(ByVal Match As Predicate(Of OrderProductQuestionAnswer)) As List(Of OrderProductQuestionAnswer)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderProductQuestionAnswer))")
		
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If
		
		Dim l as OrderProductQuestionAnswers = Expand()
		' Collects every match into a new List. The list is empty, not Nothing, when nothing
		' matches.
		Return (l.Select(of OrderProductQuestionAnswer)(Function(obj) CType(obj, OrderProductQuestionAnswer))).Where(Function(obj) Match(obj)).ToList()
		
	End Function
	
	''' <summary>
	''' Expand(id) will fill members of OrderProductQuestionAnswer matched for your filter criteria. 
	''' </summary>
	Public Shadows Function Expand() As OrderProductQuestionAnswers 
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		' Shadows hides the base Expand so callers get this collection type. The CType throws if
		' the base returns an object of another type.
		Return CType(MyBase.Expand(), OrderProductQuestionAnswers)
	End Function
	
	''' <summary>
	''' Expand(id) will fill members of OrderProductQuestionAnswer matched for your filter criteria. 
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter) As OrderProductQuestionAnswers 
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter), OrderProductQuestionAnswers)
	End Function
	
	''' <summary>
	''' Expand(id) will fill members of OrderProductQuestionAnswer matched for your filter criteria. 
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderProductQuestionAnswers 
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' The append flag goes to the base unchanged; this class gives it no meaning of its own.
		Return CType(MyBase.Expand(newFilter, append), OrderProductQuestionAnswers)
	End Function
	
	''' <summary>
	''' Fill() will create a new filter and set IDs to the ones which are passed in, it will then retrieve the dataset.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal OrderProductQuestionAnswerId As Long)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderProductQuestionAnswerId As Long)")
		
		'-- Reset the filter and add in ID to filter and then simple call fill base function --'
		Me.Filter.Reset()
		
		
		' The filter key must equal the schema property name set in InitializeSchema. Because the
		' reset comes first, this ID is the only criterion.
		Me.Filter.Add("OrderProductQuestionAnswerId", OrderProductQuestionAnswerId)
		
		
		
		' The parameterless Fill loads using the Filter as it has just been set.
		Fill()
	End Sub
	
	''' <summary>
	''' Overrides the Add method required by Milerel 
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item as OrderProductQuestionAnswer) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderProductQuestionAnswer)")
		' The value returned by the base Add is ignored.
		MyBase.Add(Item)
		' The returned index assumes the item was appended at the end. With four items before the
		' call, this returns 4.
		Return Me.Count - 1
	End Function

	''' <summary>
	''' Add a new OrderProductQuestionAnswer to this list 
	''' </summary>
	Public Overridable Overloads Function Add() As OrderProductQuestionAnswer
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		' The base Add() creates the new item; it is only cast here.
		Return CType(MyBase.Add(), OrderProductQuestionAnswer)
	End Function

	''' <summary>
	''' Remove a previously added OrderProductQuestionAnswer from this list 
	''' </summary>
	Public Overridable Overloads Sub Remove(ByVal Item As OrderProductQuestionAnswer)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderProductQuestionAnswer)")
		MyBase.Remove(Item)
	End Sub
	
	''' <summary>
	''' Initializes the Schema definition
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		Dim s As New Schema()
		' A non-empty argument overrides the schema name, and an empty or Nothing argument falls
		' back to the full name of _List. The item caption follows the same rule.
		If Not String.IsNullOrEmpty(strFullName) Then
			s.Name = strFullName
		Else
			s.Name = Me._List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			s.ItemCaption = strItemCaption
		Else
			s.ItemCaption = "Order Product Question Answer"
		End If
		' Items are read from and written to this table as a plain table object, not a view.
		s.TableName = "ORD_PRODUCT_QUESTION_ANSWER" 
		s.UsePrimarySearchGroup = true 
		s.DatabaseObjectType = DatabaseObjectTypeEnum.Table 
		'-- Load the Schema '--
		Dim iAddedBy As New StringValuePropertyInfo()
		With iAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Added By"
			.IsValueType = true 
			.IsRequired = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0 
			.MaxLength = 20 
		End With
		' VB identifiers are case-insensitive, so iAdDedBy here and the other odd casings below
		' refer to the variables declared just above.
		s.Add(iAdDedBy) 
		Dim iAddedOn As New DateValuePropertyInfo()
		With iAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Added On"
			.IsValueType = true 
			.IsRequired = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' Today is evaluated once, when the schema is built. A schema built before midnight
			' keeps the earlier date as its default afterwards.
			.DefaultValue = DateTime.Today.Date 
		End With
		s.Add(iAdDedOn) 
		Dim iAnswer As New StringValuePropertyInfo()
		With iAnswer
			.Name = "Answer"
			.ColumnName = "ANSWER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Answer"
			.IsValueType = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "varchar"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0 
			.MaxLength = 2000 
		End With
		s.Add(iAnswer) 
		Dim iChangedBy As New StringValuePropertyInfo()
		With iChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Changed By"
			.IsValueType = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0 
			.MaxLength = 20 
		End With
		s.Add(iChAngedBy) 
		Dim iChangedOn As New DateValuePropertyInfo()
		With iChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Changed On"
			.IsValueType = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		s.Add(iChAngedOn) 
		
		Dim iConcurrencyId As New LongValuePropertyInfo()
		With iConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Concurrency Id"
			.IsValueType = true 
			.IsRequired = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			' The concurrency value defaults to 0 and may range from -999999999999 to
			' 999999999999, which is twelve digits each way.
			.DefaultValue = 0 
			.MinValue = -999999999999L 
			.MaxValue = 999999999999L 
		End With
		s.Add(iConCurrencyId) 
		Dim iFundRaisingEventRegistrantId As New LongValuePropertyInfo()
		With iFundRaisingEventRegistrantId
			.Name = "FundRaisingEventRegistrantId"
			' FundRaisingEventRegistrantId is optional, unlike MasterCustomerId and SubCustomerId,
			' which set IsRequired.
			.ColumnName = "FND_EVENT_REGISTRANT_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Fund Raising Event Registrant Id"
			.IsValueType = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "BIGINT"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0 
			.MaxValue = 999999999999L 
		End With
		s.Add(iFundRaisingEventRegistrantId) 
		Dim iMasterCustomerId As New StringValuePropertyInfo()
		With iMasterCustomerId
			.Name = "MasterCustomerId"
			.ColumnName = "MASTER_CUSTOMER_ID"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Master Customer Id"
			.IsValueType = true 
			.IsRequired = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0 
			' The maximum length comes from the cached CUS/CUSTOMER_ID_LENGTH application
			' parameter, read with a fresh BusinessContext every time the schema is built. A value
			' that cannot convert to Integer makes CType throw, which stops schema setup.
			.MaxLength = CType(Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
		End With
		s.Add(iMasterCustomerId) 
		Dim iOrderLineNumber As New IntegerValuePropertyInfo()
		With iOrderLineNumber
			.Name = "OrderLineNumber"
			.ColumnName = "ORDER_LINE_NO"
			.Type = GetType(Integer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Order Line Number"
			.IsValueType = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "numeric"
			.AccessModifier = AccessModifiers.Public
			' Line numbers are limited to 0 through 999. SubCustomerId below uses the same range.
			.MinValue = 0 
			.MaxValue = 999 
		End With
		s.Add(iOrderLineNumber) 
		Dim iOrderNumber As New StringValuePropertyInfo()
		With iOrderNumber
			.Name = "OrderNumber"
			.ColumnName = "ORDER_NO"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Order Number"
			.IsValueType = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "ORDER_NO"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0 
			.MaxLength = 10 
		End With
		s.Add(iOrderNumber) 
		Dim iOrderProductQuestionAnswerId As New LongValuePropertyInfo()
		With iOrderProductQuestionAnswerId
			.Name = "OrderProductQuestionAnswerId"
			.ColumnName = "ORD_PRODUCT_QUESTION_ANSWER_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Order Product Question Answer Id"
			' This is the only property with a KeyPosition, so the key is this single column. It
			' is auto-numbered, generated up front, required, and cannot change on update.
			.IsAutoNumbered = true 
			.IsValueType = true 
			.IsRequired = true 
			.IsReadOnly.OnUpdate = true 
			.KeyPosition = 1 
			.IsNumberGeneratedUpfront = true 
			.Unicode = false 
			.TypeRef = "BIGINT"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0 
			.MaxValue = 999999999999L 
		End With
		s.Add(iOrderProductQuestionAnswerId) 
		Dim iOrderProductQuestionId As New LongValuePropertyInfo()
		With iOrderProductQuestionId
			.Name = "OrderProductQuestionId"
			.ColumnName = "ORD_PRODUCT_QUESTION_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Order Product Question Id"
			.IsValueType = true 
			.IsRequired = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "BIGINT"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0 
			.MaxValue = 999999999999L 
		End With
		s.Add(iOrderProductQuestionId) 
		Dim iSubCustomerId As New IntegerValuePropertyInfo()
		With iSubCustomerId
			.Name = "SubCustomerId"
			.ColumnName = "SUB_CUSTOMER_ID"
			.Type = GetType(Integer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value 
			.Caption = "Sub Customer Id"
			.IsValueType = true 
			.IsRequired = true 
			.IsNumberGeneratedUpfront = false 
			.Unicode = false 
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0 
			.MaxValue = 999 
		End With
		s.Add(iSubCustomerId) 
		' The schema is registered only after all properties are added, so a failure partway
		' through, such as the customer ID length lookup, leaves no schema registered.
		Me.Schemas.Add(s)
		_logger.Debug("Exiting InitializeSchema")

	End Sub
	
	''' <summary>
	''' PropertyDescriptors implementation to support databinding 
	''' </summary>
	Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection 
		' Descriptors come from the concrete item type that App maps the item interface to, not
		' from OrderProductQuestionAnswer itself.
		Dim gType As Type = App.GetAPITypeForInterface(GetType(OrderProductQuestionAnswer))
		' The lookup accepts a public static PropertyDescriptors method, including one declared on
		' a base type of that type.
		Dim m As System.Reflection.MethodInfo = gType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public)
			
		If m Is Nothing Then
			' When the type offers no such method, the standard TypeDescriptor properties of the
			' concrete type are used instead.
			Return TypeDescriptor.GetProperties(gType)
		Else
			' The method is called with no instance and no arguments, so it must be static and
			' take no parameters.
			Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If	
		
	End Function

End Class
End Namespace

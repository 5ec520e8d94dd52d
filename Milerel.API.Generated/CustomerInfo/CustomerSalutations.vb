' Customer salutation records from the CUS_SALUTATION table, held as a strongly typed collection
' on top of BusinessObjectCollection. InitializeClass records the list and item types and resolves
' their concrete API types through App.GetAPITypeForInterface. InitializeSchema describes each
' column, its key position, its limits and its code lookup. The typed members mostly forward to
' the base class and cast the result to CustomerSalutation or CustomerSalutations. Fill(key
' values) resets the filter, adds the three key values and then runs the base Fill, while Find and
' FindAll apply a predicate to the collection returned by Expand.
Namespace CustomerInfo

#Region " CustomerSalutation Class "

	''' <summary> 
	''' CustomerSalutationCollection is the collection object for CustomerSalutation objects
	''' </summary>
	<Serializable(),  _
	System.ComponentModel.Description("CustomerSalutations"),  _
	System.ComponentModel.Bindable(True),  _
	System.ComponentModel.ListBindable(True)>  _
	Public Class CustomerSalutations
		
		Inherits Milerel.API.Core.BusinessObjectCollection
		
		''' <summary>
		''' Shared by every instance of the class, so each log line comes from the same class logger
		''' whichever collection wrote it.
		''' </summary>
		Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Hands the user, organization and organization unit straight to the base collection,
		''' which owns them.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		''' <summary>
		''' Builds a named collection under a parent business object, such as a child list of a
		''' customer.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' Deserialization constructor that the Serializable attribute relies on, since it rebuilds
		''' the base state from the stored SerializationInfo.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		Protected Overrides Sub InitializeClass()
			
			_logger.Debug("Entering InitializeClass()")
			If Me.Name.Length = 0 Then
				' A Rename preceded this call and may have already set the Name
				Me.Name = "CustomerSalutations"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			' _List and _Item hold the declared types and _ListType and _ItemType the concrete
			' types resolved for them. InitializeSchema falls back to _List.FullName for the
			' schema name, so it depends on _List being set here.
			Me._List = GetType(CustomerSalutations)
			Me._ListType = App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(CustomerSalutation)
			Me._ItemType = App.GetAPITypeForInterface(Me._Item)
			_logger.Debug("Exiting InitializeClass()")
			
		End Sub
		
#Region " Specialized Methods "
		
		''' <summary>
		''' Shadows the untyped base indexer. An out-of-range index returns Nothing instead of
		''' throwing: with Count = 3, indexes 0 to 2 return items and -1 or 3 return Nothing.
		''' </summary>
		Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerSalutation
			
			Get
				
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), CustomerSalutation)
				Else
					Return Nothing
				End If
				
			End Get
			
		End Property
		
		''' <summary>
		''' Returns the first item the predicate accepts, or Nothing when none does. A null
		''' predicate raises ArgumentNullException before any expansion happens.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of CustomerSalutation)) As CustomerSalutation
			
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerSalutation))")
			
			If (Match Is Nothing) Then
				Throw New ArgumentNullException("Match")
			End If
			
			' The search runs over the collection returned by Expand, not directly over Me. Each
			' element is cast to CustomerSalutation, so an element of another type raises
			' InvalidCastException.
			Dim obj As CustomerSalutations = Me.Expand()
			Return obj.Select(Function(obj1 As Core.BusinessObject) CType(obj1, CustomerSalutation)).Where(Function(obj1 As CustomerSalutation) Match.Invoke(obj1)).FirstOrDefault()
		End Function
		
		Public Function FindAll(ByVal Match As Predicate(Of CustomerSalutation)) As Generic.List(Of CustomerSalutation)
			
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSalutation))")
			
			If (Match Is Nothing) Then
				Throw New ArgumentNullException("Match")
			End If
			
			Dim obj As CustomerSalutations = Me.Expand()
			' ToList forces the lazy Select and Where pipeline, so the caller gets a new list that
			' is empty, not Nothing, when no item matches.
			Return obj.Select(Function(obj1 As Core.BusinessObject) CType(obj1, CustomerSalutation)).Where(Function(obj1 As CustomerSalutation) Match.Invoke(obj1)).ToList()
		End Function
		
		''' <summary>
		''' Shadows rather than overrides, so a caller holding a base-typed reference reaches the
		''' base Expand and gets the untyped result.
		''' </summary>
		Public Shadows Function Expand() As CustomerSalutations
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), CustomerSalutations)
		End Function
		
		Public Shadows Function Expand(ByVal newFilter As Core.Filter) As CustomerSalutations
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), CustomerSalutations)
		End Function
		
		''' <summary>
		''' The append flag is passed through unchanged, and only the return type is narrowed.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Core.Filter, ByVal append As Boolean) As CustomerSalutations
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), CustomerSalutations)
		End Function
		
		''' <summary>
		''' Loads the rows for one composite key. The three values match key positions 1 to 3 in
		''' InitializeSchema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal SalutationTypeCode As String)
			
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal SalutationTypeCode As String)")
			
			' Reset clears the criteria from any earlier query, so old conditions cannot narrow
			' this fetch.
			Me.Filter.Reset()
			Me.Filter.Add("MasterCustomerId", MasterCustomerId)
			' The filter takes strings, so CStr turns the integer into text; for example, 0
			' becomes "0".
			Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
			Me.Filter.Add("SalutationTypeCode", SalutationTypeCode)
			Me.Fill()
			
		End Sub
		
		''' <summary>
		''' Reports the new item's position as Count - 1. This matches the item only when the base
		''' Add places it last; on an empty collection it returns 0.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As CustomerSalutation) As Integer
			
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerSalutation)")
			' The cast to Core.BusinessObject selects the base overload. Without it, the call
			' would bind back to this typed overload and recurse.
			Me.Add(CType(Item, Core.BusinessObject))
			Return Me.Count - 1
			
		End Function
		
		Public Overridable Overloads Function Add() As CustomerSalutation
			
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base Add creates the new item, and this wrapper only narrows its type.
			Return CType(MyBase.Add(), CustomerSalutation)
			
		End Function
		
		Public Overridable Overloads Sub Remove(ByVal Item As CustomerSalutation)
			
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSalutation)")
			' As in Add, the cast sends the call to the base Remove rather than back to this
			' overload.
			Me.Remove(CType(Item, Core.BusinessObject))
			
		End Sub
		
#End Region
		
		''' <summary>
		''' InitializeSchema is an optional over-ride that allows you to set up the Schema and PropertyInfo objects for this collection
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			
			_logger.Debug("Entering InitializeSchema")
			
			Dim mySchema As New Core.Schema
			
			' Both optional arguments default to an empty string, and a null or empty value falls
			' back to the built-in name and caption.
			If Not String.IsNullOrEmpty(strFullName) Then
				mySchema.Name = strFullName
			Else
				mySchema.Name = Me._List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				mySchema.ItemCaption = strItemCaption
			Else
				mySchema.ItemCaption = "Customer Salutation"
			End If
			mySchema.TableName = "CUS_SALUTATION"
			mySchema.UsePrimarySearchGroup = True
			
			mySchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.PrimaryTable
			
			'Properties
			Dim MasterCustomerId As New Core.StringValuePropertyInfo
			With MasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				' MasterCustomerId, SubCustomerId and SalutationTypeCode form the composite key at
				' positions 1, 2 and 3.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.MinLength = 0
				' The maximum length is read once, while the schema is built, from the cached CUS
				' application parameter CUSTOMER_ID_LENGTH, using a new BusinessContext instead of
				' the collection's own context.
				.MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			mySchema.PropertyInfoList.Add(MasterCustomerId)
			
			Dim SubCustomerId As New Core.IntegerValuePropertyInfo
			With SubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' Limits SubCustomerId to the range -999 to 999.
				.MinValue = -999
				.MaxValue = 999
			End With
			mySchema.PropertyInfoList.Add(SubCustomerId)
			
			Dim Salutation As New Core.StringValuePropertyInfo
			With Salutation
				.Name = "Salutation"
				.ColumnName = "SALUTATION"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Salutation"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 80
			End With
			mySchema.PropertyInfoList.Add(Salutation)
			
			Dim DefaultFlag As New Core.BooleanValuePropertyInfo
			With DefaultFlag
				.Name = "DefaultFlag"
				.ColumnName = "DEFAULT_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Default"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' DefaultFlag is the only flag column, it is not required, and a new row starts
				' with False.
				.DefaultValue = False
			End With
			mySchema.PropertyInfoList.Add(DefaultFlag)
			
			Dim AddedBy As New Core.StringValuePropertyInfo
			With AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 20
			End With
			mySchema.PropertyInfoList.Add(AddedBy)
			
			Dim AddedOn As New Core.DateValuePropertyInfo
			With AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' The default is the server time read at the moment the schema is built, not at
				' the moment each row is added.
				.DefaultValue = App.ServerDateTime
			End With
			mySchema.PropertyInfoList.Add(AddedOn)
			
			' Unlike AddedBy and AddedOn, neither ChangedBy nor ChangedOn is required, and neither
			' has a default.
			Dim ChangedBy As New Core.StringValuePropertyInfo
			With ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.MinLength = 0
				.MaxLength = 20
			End With
			mySchema.PropertyInfoList.Add(ChangedBy)
			
			Dim ChangedOn As New Core.DateValuePropertyInfo
			With ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
			End With
			mySchema.PropertyInfoList.Add(ChangedOn)
			
			Dim ConcurrencyId As New Core.LongValuePropertyInfo
			With ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				.DefaultValue = 0
				' ConcurrencyId starts at 0 and may hold at most twelve digits in either
				' direction.
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			mySchema.PropertyInfoList.Add(ConcurrencyId)
			
			Dim SalutationTypeCode As New Core.CodePropertyInfo
			With SalutationTypeCode
				.LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "SalutationTypeCode"
				.ColumnName = "SALUTATION_TYPE_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Salutation Type"
				.IsValueType = True
				.IsRequired = True
				' SalutationTypeCode is part of the key, so it is locked once the row exists and
				' only a new row can set it.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
				' These two parameters narrow the application code lookup to the CUS subsystem's
				' CUS_SALUTATION code type.
				.Parameters.Add(New Core.CodeParameter("Subsystem", "CUS", False))
				.Parameters.Add(New Core.CodeParameter("Type", "CUS_SALUTATION", False))
			End With
			mySchema.PropertyInfoList.Add(SalutationTypeCode)
			
			' The schema takes effect only once it is added here, after every property has been
			' added to it.
			Me.Schemas.Add(mySchema)
			
			_logger.Debug("Exiting InitializeSchema")
			
		End Sub
		
		''' <summary>
		''' Resolves the concrete item type and looks for a public static PropertyDescriptors method
		''' on it, including inherited ones. If one exists, it is invoked with no instance or
		''' arguments; otherwise the standard TypeDescriptor properties of that type are returned.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim type As System.Type = App.GetAPITypeForInterface(GetType(CustomerSalutation))
			Dim PropertyDescriptor As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Static Or (System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)))
			If (PropertyDescriptor Is Nothing) Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(type)
			Else
				Return CType(PropertyDescriptor.Invoke(Nothing, Nothing),System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
		
	End Class

#End Region

End Namespace

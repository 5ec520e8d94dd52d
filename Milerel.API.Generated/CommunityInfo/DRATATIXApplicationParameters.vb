' Gives typed access to application parameter rows held in a BusinessObjectCollection, and
' describes their table and columns to the base class. InitializeClass records the list and item
' types, and InitializeSchema then builds one schema from them. Callers load rows with Fill, which
' turns the four key values into filter conditions before the base Fill runs, or with the Expand
' overloads, which return the base result as this collection type. Find and FindAll run a
' predicate over the Expand result, while Item, Add and Remove cast between the item type and
' BusinessObject. PropertyDescriptors looks up the item's resolved type to describe its bindable
' properties.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Shared
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace CommunityInfo
	''' <summary>
	''' Collection of DRATATIXApplicationParameter items keyed by OrganizationId, OrganizationUnitId,
	''' Subsystem and ParameterName, in that order. It is mapped to table USR_Y_APP_PARAMETER by
	''' InitializeSchema.
	''' </summary>
	<Serializable()> _
	<Description("DRATATIXApplicationParameters")> _
	<Bindable(True)> _
	<ListBindable(True)> _
	Public Class DRATATIXApplicationParameters
		Inherits BusinessObjectCollection
		
		''' <summary>
		''' One logger is shared by every instance, and its Debug calls trace entry to and exit from
		''' each member.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
		
		Public Sub New()
			MyBase.New
		End Sub
		
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor that passes the stored state straight to the base class.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.serialization.SerializationInfo, _
			ByVal context As System.Runtime.serialization.StreamingContext)

			MyBase.New(info, context)
		End Sub
		
		''' <summary>
		''' Fills in the type information the base collection uses, and InitializeSchema reads
		''' _List, so this must have run before the schema is built.
		''' </summary>
		Protected Overrides Sub InitializeClass
			_logger.Debug("Entering InitializeClass()")
			' A name that is already set is kept, and only an empty one gets the default.
			If Me.Name.Length = 0 Then Me.Name = "DRATATIXApplicationParameters"
			Me.MilerelNamespace = NamespaceEnum.CommunityInfo
			_List = GetType(CommunityInfo.DRATATIXApplicationParameters)
			' App.GetAPITypeForInterface maps each declared type to the type the API actually
			' uses, and the result is stored beside it in the matching _ListType or _ItemType
			' field.
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(CommunityInfo.DRATATIXApplicationParameter)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Returns Nothing for an index out of range instead of throwing. For example, with Count
		''' 3, index 3 or -1 gives Nothing, and index 2 gives the last item.
		''' </summary>
		Public Overloads Default ReadOnly Property Item(ByVal nIndex As Integer) As CommunityInfo.DRATATIXApplicationParameter
			Get
				If ((nIndex >= 0) And (nIndex < Me.Count)) Then
					Return CType(MyBase.Item(nIndex), CommunityInfo.DRATATIXApplicationParameter)
				Else
					Return Nothing
				End If
			End Get
		End Property
		
		''' <summary>
		''' Searches what Expand() returns rather than enumerating this instance directly, and gives
		''' the first match in that order, or Nothing if none matches. A null predicate throws
		''' before any expansion happens.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of CommunityInfo.DRATATIXApplicationParameter)) As CommunityInfo.DRATATIXApplicationParameter
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXApplicationParameter))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' CType throws InvalidCastException if an expanded element is not the item type.
			Return Expand().Select(Function(obj) CType(obj, CommunityInfo.DRATATIXApplicationParameter)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function
		
		''' <summary>
		''' Builds a new list on each call. It is empty, never Nothing, when no element matches.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of CommunityInfo.DRATATIXApplicationParameter)) As System.Collections.Generic.List(Of CommunityInfo.DRATATIXApplicationParameter)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXApplicationParameter))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			Return Expand().Select(Function(obj) CType(obj, CommunityInfo.DRATATIXApplicationParameter)).Where(Function(obj) Match(obj)).ToList()
		End Function
		
		''' <summary>
		''' Shadows hides the base Expand so callers get this collection type back. A call made
		''' through a base-typed reference still reaches the base version and skips this logging.
		''' </summary>
		Public Shadows Function Expand() As CommunityInfo.DRATATIXApplicationParameters
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Expand = MyBase.Expand
		End Function
		
		''' <summary>
		''' Passes the filter to the base Expand unchanged and returns the result as this collection
		''' type.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As CommunityInfo.DRATATIXApplicationParameters
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Expand = MyBase.Expand(newFilter)
		End Function
		
		''' <summary>
		''' Passes the filter and the append flag to the base Expand unchanged.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CommunityInfo.DRATATIXApplicationParameters
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Expand = MyBase.Expand(newFilter, append)
		End Function
		
		''' <summary>
		''' Loads the rows that match one full key, given in the same order as the KeyPosition
		''' values set in InitializeSchema.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Subsystem As String, ByVal ParameterName As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Subsystem As String,ByVal ParameterName As String)")
			' The reset clears conditions left by an earlier Fill or set by a caller, so they are
			' not combined with the new ones.
			Me.Filter.Reset
			Me.Filter.Add("OrganizationId", OrganizationId)
			Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Me.Filter.Add("Subsystem", Subsystem)
			Me.Filter.Add("ParameterName", ParameterName)
			' Calls the parameterless base Fill, which runs against Me.Filter as just built.
			Fill
		End Sub
		
		''' <summary>
		''' Appends the item through the List(Of BusinessObject) Add rather than any Add declared on
		''' the base collection. The cast throws at run time if the base is not such a list.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As CommunityInfo.DRATATIXApplicationParameter) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXApplicationParameter)")
			CType(Me, List(Of BusinessObject)).Add(CType(Item, BusinessObject))
			' Returns the index of the appended item. For example, Count is 4 after adding to a
			' 3-item list, so the result is 3.
			Add = Me.Count - 1
		End Function
		
		''' <summary>
		''' The base Add creates the new item, and it is returned as the item type.
		''' </summary>
		Public Overridable Shadows Function Add() As CommunityInfo.DRATATIXApplicationParameter
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Add = MyBase.Add
		End Function
		
		Public Overridable Overloads Sub Remove(ByVal Item As CommunityInfo.DRATATIXApplicationParameter)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXApplicationParameter)")
			MyBase.Remove(CType(Item, BusinessObject))
		End Sub
		
		''' <summary>
		''' Passing an empty string or Nothing for either argument selects the default: the full
		''' name of _List for the schema name, and the fixed caption for the item caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim iSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				iSchema.Name = strFullName
			Else
				' Depends on _List having been set by InitializeClass, because otherwise FullName
				' is read from Nothing.
				iSchema.Name = Me._List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				iSchema.ItemCaption = strItemCaption
			Else
				iSchema.ItemCaption = "Cmt Y Application Parameter"
			End If
			iSchema.TableName = "USR_Y_APP_PARAMETER"
			iSchema.UsePrimarySearchGroup = True
			iSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
			' Each column gets its own property-info object with a name, column, CLR type and
			' caption before it is added. KeyPosition values 1 to 4 appear only on the four key
			' columns.
			Dim iPropInfo As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo.Name = "OrganizationId"
			iPropInfo.ColumnName = "ORG_ID"
			iPropInfo.Type = GetType(System.String)
			iPropInfo.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo.Caption = "Organization Id"
			iPropInfo.IsValueType = True
			iPropInfo.KeyPosition = 1
			iPropInfo.IsNumberGeneratedUpfront = False
			iPropInfo.Unicode = False
			iPropInfo.TypeRef = "ORG"
			iPropInfo.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo.MinLength = 0
			iPropInfo.MaxLength = 8
			' Organization ids are stored upper-cased, and the AddedBy and ChangedBy user ids
			' below use the same rule.
			iPropInfo.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			iSchema.Add(iPropInfo)
			Dim iPropInfo3 As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo3 = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo3.Name = "OrganizationUnitId"
			iPropInfo3.ColumnName = "ORG_UNIT_ID"
			iPropInfo3.Type = GetType(System.String)
			iPropInfo3.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo3.Caption = "Organization Unit Id"
			iPropInfo3.IsValueType = True
			iPropInfo3.KeyPosition = 2
			iPropInfo3.IsNumberGeneratedUpfront = False
			iPropInfo3.Unicode = False
			iPropInfo3.TypeRef = "ORG"
			iPropInfo3.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo3.MinLength = 0
			iPropInfo3.MaxLength = 8
			iPropInfo3.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			iSchema.Add(iPropInfo3)
			Dim iPropInfo4 As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo4 = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo4.Name = "Subsystem"
			iPropInfo4.ColumnName = "SUBSYSTEM"
			iPropInfo4.Type = GetType(System.String)
			iPropInfo4.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo4.Caption = "Subsystem"
			iPropInfo4.IsValueType = True
			iPropInfo4.KeyPosition = 3
			iPropInfo4.IsNumberGeneratedUpfront = False
			iPropInfo4.Unicode = False
			iPropInfo4.TypeRef = "SUBSYSTEM_CODE"
			iPropInfo4.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo4.MinLength = 0
			' Subsystem allows at most 4 characters, while both organization ids allow 8.
			iPropInfo4.MaxLength = 4
			iSchema.Add(iPropInfo4)
			Dim iPropInfo2 As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo2 = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo2.Name = "ParameterName"
			iPropInfo2.ColumnName = "PARAMETER_NAME"
			iPropInfo2.Type = GetType(System.String)
			iPropInfo2.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo2.Caption = "Parameter Name"
			iPropInfo2.IsValueType = True
			iPropInfo2.KeyPosition = 4
			iPropInfo2.IsNumberGeneratedUpfront = False
			iPropInfo2.Unicode = False
			iPropInfo2.TypeRef = "varchar"
			iPropInfo2.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo2.MinLength = 0
			iPropInfo2.MaxLength = 40
			iSchema.Add(iPropInfo2)
			' ParameterValue sets no KeyPosition, MinLength or MaxLength, unlike the other string
			' columns here.
			Dim iPropInfo5 As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo5 = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo5.Name = "ParameterValue"
			iPropInfo5.ColumnName = "PARAMETER_VALUE"
			iPropInfo5.Type = GetType(System.String)
			iPropInfo5.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo5.Caption = "Parameter Value"
			iPropInfo5.IsValueType = True
			iPropInfo5.IsNumberGeneratedUpfront = False
			iPropInfo5.Unicode = False
			iPropInfo5.TypeRef = "varchar"
			iPropInfo5.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iSchema.Add(iPropInfo5)
			Dim iPropInfo6 As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo6 = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo6.Name = "Description"
			iPropInfo6.ColumnName = "DESCRIPTION"
			iPropInfo6.Type = GetType(System.String)
			iPropInfo6.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo6.Caption = "Description"
			iPropInfo6.IsValueType = True
			iPropInfo6.IsNumberGeneratedUpfront = False
			iPropInfo6.Unicode = False
			iPropInfo6.TypeRef = "LONG_DESCRIPTION"
			iPropInfo6.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo6.MinLength = 0
			iPropInfo6.MaxLength = 255
			iSchema.Add(iPropInfo6)
			Dim iPropInfo7 As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo7 = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo7.Name = "Comments"
			iPropInfo7.ColumnName = "COMMENTS"
			iPropInfo7.Type = GetType(System.String)
			iPropInfo7.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo7.Caption = "Comments"
			iPropInfo7.IsValueType = True
			iPropInfo7.IsNumberGeneratedUpfront = False
			iPropInfo7.Unicode = False
			iPropInfo7.TypeRef = "COMMENTS_LONG"
			iPropInfo7.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo7.MinLength = 0
			iPropInfo7.MaxLength = 2000
			iSchema.Add(iPropInfo7)
			Dim iPropInfo8 As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo8 = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo8.Name = "AddedBy"
			iPropInfo8.ColumnName = "ADDOPER"
			iPropInfo8.Type = GetType(System.String)
			iPropInfo8.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo8.Caption = "Added By"
			iPropInfo8.IsValueType = True
			iPropInfo8.IsNumberGeneratedUpfront = False
			iPropInfo8.Unicode = False
			iPropInfo8.TypeRef = "USER_ID"
			iPropInfo8.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo8.MinLength = 0
			iPropInfo8.MaxLength = 20
			iPropInfo8.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			iSchema.Add(iPropInfo8)
			Dim iPropInfo9 As Milerel.API.Core.DateValuePropertyInfo
			iPropInfo9 = New Milerel.API.Core.DateValuePropertyInfo
			iPropInfo9.Name = "AddedOn"
			iPropInfo9.ColumnName = "ADDDATE"
			iPropInfo9.Type = GetType(System.DateTime)
			iPropInfo9.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo9.Caption = "Added On"
			iPropInfo9.IsValueType = True
			iPropInfo9.IsNumberGeneratedUpfront = False
			iPropInfo9.Unicode = False
			iPropInfo9.TypeRef = "datetime"
			iPropInfo9.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' The default is computed once, when the schema is built: the server's current date
			' with the time set to midnight. For example, a server time of 14:30 gives midnight of
			' that same day, and it stays that value for this schema. ChangedOn below has no
			' default.
			iPropInfo9.DefaultValue = App.ServerDateTime.Date
			iSchema.Add(iPropInfo9)
			Dim iPropInfo10 As Milerel.API.Core.StringValuePropertyInfo
			iPropInfo10 = New Milerel.API.Core.StringValuePropertyInfo
			iPropInfo10.Name = "ChangedBy"
			iPropInfo10.ColumnName = "MODOPER"
			iPropInfo10.Type = GetType(System.String)
			iPropInfo10.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo10.Caption = "Changed By"
			iPropInfo10.IsValueType = True
			iPropInfo10.IsNumberGeneratedUpfront = False
			iPropInfo10.Unicode = False
			iPropInfo10.TypeRef = "USER_ID"
			iPropInfo10.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo10.MinLength = 0
			iPropInfo10.MaxLength = 20
			iPropInfo10.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
			iSchema.Add(iPropInfo10)
			Dim iPropInfo11 As Milerel.API.Core.DateValuePropertyInfo
			iPropInfo11 = New Milerel.API.Core.DateValuePropertyInfo
			iPropInfo11.Name = "ChangedOn"
			iPropInfo11.ColumnName = "MODDATE"
			iPropInfo11.Type = GetType(System.DateTime)
			iPropInfo11.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo11.Caption = "Changed On"
			iPropInfo11.IsValueType = True
			iPropInfo11.IsNumberGeneratedUpfront = False
			iPropInfo11.Unicode = False
			iPropInfo11.TypeRef = "datetime"
			iPropInfo11.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iSchema.Add(iPropInfo11)
			' The concurrency column is Int64 with a default of 0. Its range is 0 to 999999999999,
			' which is twelve nines.
			Dim iPropInfo12 As Milerel.API.Core.LongValuePropertyInfo
			iPropInfo12 = New Milerel.API.Core.LongValuePropertyInfo
			iPropInfo12.Name = "ConcurrencyId"
			iPropInfo12.ColumnName = "CONCURRENCY_ID"
			iPropInfo12.Type = GetType(System.Int64)
			iPropInfo12.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			iPropInfo12.Caption = "Concurrency Id"
			iPropInfo12.IsValueType = True
			iPropInfo12.IsNumberGeneratedUpfront = False
			iPropInfo12.Unicode = False
			iPropInfo12.TypeRef = "CONCURRENCY_ID"
			iPropInfo12.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			iPropInfo12.DefaultValue = 0
			iPropInfo12.MinValue = 0
			iPropInfo12.MaxValue = 999999999999
			iSchema.Add(iPropInfo12)
			' The schema is registered only after all eleven columns are added, and each call adds
			' one more schema to Schemas.
			Me.Schemas.Add(iSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Shared, so it can describe the item properties without an instance. It first looks for a
		''' public static PropertyDescriptors method on the resolved item type, including one
		''' inherited from a base type. If there is none, it returns TypeDescriptor.GetProperties
		''' for that type.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim apiTypeForInterface As Type = App.GetAPITypeForInterface(GetType(CommunityInfo.DRATATIXApplicationParameter))
			Dim methodInfo As Reflection.MethodInfo = apiTypeForInterface.GetMethod("PropertyDescriptors", (Reflection.BindingFlags.Static Or (Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)))
			If ((methodInfo Is Nothing) = True) Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(apiTypeForInterface)
			End If
			' The method is static, so it is invoked with no target and no arguments, and its
			' result is cast to PropertyDescriptorCollection.
			Return CType(methodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End Function
	End Class
End Namespace

Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums

Namespace CustomerInfo
	''' <summary>
	''' This class contains the list of customer comments - can be returned or passed containing 0 or more customer comment objects
	''' </summary>
	''' <remarks>Once instantiated, only one collection class is needed, and can be used to dimension BusinessObjects, make BC API calls</remarks>
	<Serializable(), System.ComponentModel.Description("CustomerComments")>
	<System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
	Public Class CustomerComments
		Inherits BusinessObjectCollection

		Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Initializes a new instance of the CustomerComments class
		''' </summary>

		Public Sub New()

		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

#Region "Serialization Constructor"
		''' <summary>
		''' Initializes a new instance of the CustomerComments class during deserialization
		''' </summary>
		''' <param name="info"></param>
		''' <param name="context"></param>
		''' <remarks>This is used when passing a collection of objects from the server back to the smart client</remarks>

		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Keep this signature. It is the one the runtime calls to rebuild the collection when
			' the type handles its own serialization.
			MyBase.New(info, context)
		End Sub
#End Region

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			'set the class info
			If Me.Name.Length = 0 Then Me.Name = "CustomerComments"
			Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			_List = GetType(CustomerComments)
			' _List set here also supplies the default schema name in InitializeSchema.
			_ListType = [Global].App.GetAPITypeForInterface(_List)

			'set the underlying item class and type
			_Item = GetType(CustomerComment)
			' Items are registered by their interface type and mapped to the API type, the same
			' way as the list.
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

#Region "Helper Methods to get an item or items from the collection"
		''' <summary>
		''' Gets the CustomerComment object at the specified index from the collection
		''' </summary>
		''' <param name="nIndex"></param>
		''' <value>The zero-based index of the CustomerComment object to retrieve</value>
		''' <returns>The CustomerComment object at the nIndex position, if it exists within the bounds of the collection.  If does not exists, returns nothing</returns>
		Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerComment

			Get
				' Any index outside 0 to Count - 1, negative values included, yields Nothing
				' instead of an exception, so callers must check the result.
				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return CType(MyBase.Item(nIndex), CustomerComment)
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Finds the first item in the collection based on the comparison function provided by Match
		''' </summary>
		''' <param name="Match"></param>
		''' <returns></returns>
		''' <seealso cref="FindAll"/>

		Public Shadows Function Find(ByVal Match As Predicate(Of CustomerComment)) As CustomerComment
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerComment))")
			If Match Is Nothing Then
				Throw New System.ArgumentNullException("Match")
			End If
			' The search runs over the collection Expand returns, built from the business service
			' with the current filter, not over the items already held in this collection.
			Dim expandedList = Me.Expand()

			' FirstOrDefault gives Nothing when no item matches. DirectCast throws
			' InvalidCastException if Expand yields an element that is not a CustomerComment.
			Return (expandedList.Select(Function(obj) DirectCast(obj, CustomerComment))).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Finds all items in the collection which match the critrea passed in the Match parameter
		''' </summary>
		''' <param name="Match"></param>
		''' <returns>A List(Of CustomerComment) of items which match the criteria</returns>
		''' <seealso cref="Find"/>

		Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerComment)) As List(Of CustomerComment)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerComment))")
			If Match Is Nothing Then
				Throw New System.ArgumentNullException("Match")
			End If
			' As in Find, matches come from a fresh Expand result rather than from the items held
			' here.
			Dim expandedList = Me.Expand()

			' Returns an empty list, never Nothing, when no item matches.
			Return (expandedList.Select(Function(obj) DirectCast(obj, CustomerComment))).Where(Function(obj) Match(obj)).ToList()
		End Function

#End Region


#Region "Filtering Methods (Expand)"

		''' <summary>
		''' Uses the calling collection's current filter to initialize the collection from the business service API.  Populates a temporary collection and returns that collection to the caller.  Calling collection remains unchanged.
		''' </summary>
		''' <returns>CustomerComments collection</returns>
		''' <remarks>Derived classes can use this as well, but to have the derived collection class returned, 
		''' use the shadowing version of this function in the derived class.  
		''' ex. Public Shadows Function Expand() AS ProductCollection</remarks>
		Public Shadows Function Expand() As CustomerComments
			_logger.Debug(Me.BusinessContext, "Executing Expand()")

			Return CType(MyBase.Expand(), CustomerComments)
		End Function

		''' <summary>
		'''	Uses the passed filter to initialize the collection from the business service API.  Populates a temporary collection and returns that collection to the caller.  Calling collection remains unchanged.
		''' </summary>
		''' <param name="newFilter"></param>
		''' <returns></returns>
		Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerComments
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

			Return CType(MyBase.Expand(newFilter), CustomerComments)
		End Function

		''' <summary>
		''' Uses the passed filter to initialize the collection from the business service API.  Populates a temporary collection and returns that collection to the caller.  Calling collection remains unchanged.
		''' </summary>
		''' <param name="newFilter"></param>
		''' <param name="append">Indicates if the contents of the returned collection should be appended to the calling collection.</param>
		''' <returns>CustomerComments collection</returns>
		''' <remarks>If the append parameter is true, populates and returns a temporary collection and also appends the contents of the temporary collection to the calling collection</remarks>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerComments
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			Return CType(MyBase.Expand(newFilter, append), CustomerComments)
		End Function

		''' <summary>
		''' Uses the passed filter to initialize the collection from the business service API.  Populates the calling collection.
		''' </summary>
		''' <param name="CustomerCommentId"></param>
		Public Overridable Overloads Sub Fill(ByVal CustomerCommentId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerCommentId As Long)")

			' Reset comes first so earlier conditions are not combined with the id. Afterwards the
			' collection's filter holds only this id condition.
			Filter.Reset()
			' The filter key is the property Name set in InitializeSchema ("CustomerCommentId"),
			' not the column CUS_COMMENT_ID, so renaming one means renaming the other.
			Filter.Add("CustomerCommentId", CStr(CustomerCommentId))
			Fill()
		End Sub
#End Region

#Region "Add and Remove methods"

		''' <summary>
		''' Adds an existing Comment class to the collection
		''' </summary>
		''' <param name="Item">An existing Customer Comment object to add</param>
		''' <returns>An integer indicating the index in the collection to which the item was added</returns>

		Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerComment) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerComment)")
			MyBase.Add(Item)
			' The returned index assumes MyBase.Add appended the item as the last element.
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Create a CustomerComment object and adds it to the collection
		''' </summary>
		''' <returns>The newly created and added CustomerComment object</returns>
		''' <remarks>Calls the default constructor for the CustomerComment to set default properties</remarks>

		Public Overridable Shadows Function Add() As CustomerInfo.CustomerComment
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), CustomerComment)
		End Function

		''' <summary>
		''' Removes a Customer Comment object from the collection
		''' </summary>
		''' <param name="Item">The Customer Comment object to remove</param>
		''' <remarks>If the Customer Comment object exists in the list it will be flagged for delete and saved when Save is called</remarks>

		Public Overridable Shadows Sub Remove(ByVal Item As CustomerComment)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerComment)")
			MyBase.Remove(Item)
		End Sub
#End Region

#Region "Schema"
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim schema As New Schema
			' A Nothing or empty argument falls back to the list type's full name here and to
			' "Customer Comment" for the caption.
			If Not String.IsNullOrEmpty(strFullName) Then schema.Name = strFullName Else schema.Name = _List.FullName
			If Not String.IsNullOrEmpty(strItemCaption) Then schema.ItemCaption = strItemCaption Else schema.ItemCaption = "Customer Comment"
			' All column names below belong to this table.
			schema.TableName = "CUS_COMMENT"
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.None

			Dim propCustomerCommentId As New Milerel.API.Core.LongValuePropertyInfo()
			With propCustomerCommentId
				.Name = "CustomerCommentId"
				.ColumnName = "CUS_COMMENT_ID"
				.Type = GetType(Long)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Customer Comment Id"
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				' This is the only key position set in the schema, so CustomerCommentId alone
				' identifies a row.
				.KeyPosition = 1
				.PropertySequenceNumber = 1
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.MinValue = 0
				' The L suffix makes this twelve-digit literal a Long, since it is beyond Integer
				' range.
				.MaxValue = 999999999999L
			End With
			schema.PropertyInfos.Add(propCustomerCommentId)

			Dim propOrganizationId As New StringValuePropertyInfo()
			With propOrganizationId
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.MinLength = 0
				.MaxLength = 8
			End With
			schema.PropertyInfos.Add(propOrganizationId)

			Dim propOrganizationUnitId As New StringValuePropertyInfo()
			With propOrganizationUnitId
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.MinLength = 0
				.MaxLength = 8
			End With
			schema.PropertyInfos.Add(propOrganizationUnitId)

			Dim propMasterCustomerId As New StringValuePropertyInfo()
			With propMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.MinLength = 0
				' MaxLength comes from the CUS/CUSTOMER_ID_LENGTH application parameter, read when
				' the schema is built. CInt throws if that parameter value is not numeric. A new
				' BusinessContext is used here rather than the collection's own.
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			schema.PropertyInfos.Add(propMasterCustomerId)

			Dim propSubCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo()
			With propSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.MinValue = 0
				' Sub customer ids range from 0 to 999.
				.MaxValue = 999
			End With
			schema.PropertyInfos.Add(propSubCustomerId)

			Dim propComments As New StringValuePropertyInfo()
			With propComments
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comment"

				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_EXTRA_LONG"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.MinLength = 0
				' Comment text is capped at a MaxLength of 4000 with no minimum beyond 0.
				.MaxLength = 4000
			End With
			schema.PropertyInfos.Add(propComments)

			Dim propAddedBy As New StringValuePropertyInfo()
			With propAddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.MaxLength = 20
			End With
			schema.PropertyInfos.Add(propAddedBy)

			Dim propAddedOn As New DateValuePropertyInfo()
			With propAddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				' The server time is read once, when this schema is built, so the default holds
				' that instant rather than the time each comment is created.
				.DefaultValue = [Global].App.ServerDateTime
			End With
			schema.PropertyInfos.Add(propAddedOn)

			' ChangedBy and ChangedOn are not marked required, unlike AddedBy and AddedOn, so they
			' may be empty on a comment that was never changed.
			Dim propChangedBy As New StringValuePropertyInfo()
			With propChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.MinLength = 0
				.MaxLength = 20
			End With
			schema.PropertyInfos.Add(propChangedBy)

			Dim propChangedOn As New DateValuePropertyInfo()
			With propChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
			End With
			schema.PropertyInfos.Add(propChangedOn)

			Dim propConcurrencyId As New LongValuePropertyInfo
			With propConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				.DefaultValue = 0
				' The concurrency value may be negative. Its range runs from -999999999999 to
				' 999999999999, and it starts at 0.
				.MinValue = -999999999999L
				.MaxValue = 999999999999L
			End With
			schema.PropertyInfos.Add(propConcurrencyId)

			Dim propCommentTypeCode As New CodePropertyInfo
			With propCommentTypeCode
				.LookupType = LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CommentTypeCode"
				.ColumnName = "COMMENT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Comment Type"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
				' The comment type lookup is limited to codes with subsystem CUS and type
				' COMMENT_TYPE. Both parameters are needed to narrow the list.
				.Parameters.Add(New CodeParameter("SUBSYSTEM", "CUS", False))
				.Parameters.Add(New CodeParameter("TYPE", "COMMENT_TYPE", False))

			End With
			schema.PropertyInfos.Add(propCommentTypeCode)

			' This property and the two after it get no ColumnName, unlike the ones above, so none
			' of them maps to a column in CUS_COMMENT.
			Dim propAddedByUserList As New ObjectValuePropertyInfo()
			With propAddedByUserList
				.Name = "AddedByUserList"
				.Type = GetType(ICodeItemList)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "AddedByList"
				.IsValueType = True
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
			End With
			schema.PropertyInfos.Add(propAddedByUserList)

			Dim propUserName As New StringValuePropertyInfo()
			With propUserName
				.Name = "UserName"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "User"
				.IsValueType = True
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
			End With
			schema.PropertyInfos.Add(propUserName)

			Dim propUserNameWithId As New StringValuePropertyInfo()
			With propUserNameWithId
				.Name = "UserNameWithId"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "User"
				.IsValueType = True
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Milerel
			End With
			schema.PropertyInfos.Add(propUserNameWithId)

			Schemas.Add(schema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
#End Region

#Region "Property Descriptors"
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' The item is known here only by its interface. The concrete API type that implements
			' it is resolved at run time.
			Dim underlyingItemType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerComment))
			' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
			' of the item type be found as well.
			Dim mi As Reflection.MethodInfo = underlyingItemType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			If mi Is Nothing Then
				' Without such a method, the descriptors come from ordinary component reflection
				' over the item type.
				Return System.ComponentModel.TypeDescriptor.GetProperties(underlyingItemType)
			Else
				' The method is static and invoked with no arguments, so it must take no
				' parameters, or Invoke throws.
				Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
#End Region
	End Class
End Namespace

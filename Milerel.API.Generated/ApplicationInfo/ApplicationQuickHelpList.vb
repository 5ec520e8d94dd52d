Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports TIMSS.Types
Imports TIMSS.Interfaces
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace ApplicationInfo
	''' <summary>
	''' Typed collection of ApplicationQuickHelp items, backed by the APP_QUICK_HELP table. The
	''' indexer, Find and FindAll all cast stored items to ApplicationQuickHelp, so only that item
	''' type should be added.
	''' </summary>
	<System.Serializable()> <System.ComponentModel.Description("ApplicationQuickHelpList")> <System.ComponentModel.Bindable(True)> <System.ComponentModel.ListBindable(True)> Public Class ApplicationQuickHelpList 
		Inherits Global.Milerel.API.Core.BusinessObjectCollection

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region "Public Methods"

		''' <summary>
		''' Initialises a new instance of the ApplicationInfo.ApplicationQuickHelpList class.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub ' New

		''' <summary>
		''' Initialises a new instance
		'''  of the ApplicationInfo.ApplicationQuickHelpList class
		''' with the supplied user credentials.
		''' </summary>
		''' <param name="UserId">User credentials.</param>
		''' <param name="OrgId">Organisation user belongs.</param>
		''' <param name="OrgUnitId">Business Line in organisation.</param>
		''' <remarks></remarks>
		Public Sub New(ByVal UserId As System.String, ByVal OrgId As System.String, ByVal OrgUnitId As System.String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub ' New

		''' <summary>
		''' Initialises a new instance of the 
		'''	ApplicationInfo.ApplicationQuickHelpList class.
		''' </summary>
		''' <param name="Name"> Name of the ApplicationInfo.ApplicationQuickHelpList instance.</param>
		''' <param name="ParentObject">ApplicationInfo.ApplicationQuickHelpList object's parent object.</param>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub ' New

		''' <summary>
		''' Initialises a new instance
		''' of the ApplicationInfo.ApplicationQuickHelpList class
		''' from the supplied SerializationInfo and StreamingContext.
		''' </summary>
		''' <param name="info"></param>
		''' <param name="context"></param>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub ' New

		''' <summary>
		''' Initialises the name, namespace and list and item types
		''' of the ApplicationInfo.ApplicationQuickHelpList instance.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A default name is set only when none was supplied. A name passed to the (Name,
			' ParentObject) constructor is kept.
			If Name.Length = 0 Then
				Name = "ApplicationQuickHelpList"
			End If
			MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
			_List = GetType(ApplicationQuickHelpList)
			' The interface types above are mapped to their concrete API types.
			' PropertyDescriptors does the same mapping for the item type.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(ApplicationQuickHelp)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub ' InitializeClass

		''' <summary>
		'''  Gets an instance of ApplicationInfo.ApplicationQuickHelp located in the ApplicationQuickHelpList.
		''' </summary>
		''' <param name="nIndex">Index of instance of ApplicationInfo.ApplicationQuickHelp.</param>
		''' <returns>ApplicationInfo.ApplicationQuickHelp instance of supplied index or Nothing if no instance found.</returns>
		Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationQuickHelp
			Get
				' An out-of-range index, including a negative one, returns Nothing instead of
				' throwing. Callers must check the result before using it.
				If ((nIndex >= 0) And (nIndex < Count)) Then
					Return CType(MyBase.Item(nIndex), ApplicationQuickHelp)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Finds a ApplicationInfo.ApplicationQuickHelp object
		''' in the current ApplicationQuickHelpList.
		''' </summary>
		''' <param name="Match">The Predicate to use for searching.</param>
		''' <returns>The ApplicationInfo.ApplicationQuickHelp found, Nothing if no matching instance found.</returns>
		Public Function Find(ByVal Match As Predicate(Of ApplicationQuickHelp)) As ApplicationQuickHelp
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationQuickHelp))")
			If (Match Is Nothing) Then
				Throw New ArgumentNullException("Match")
			End If
			' Find searches the list that Expand returns, not the items currently in memory.
			' Expand reloads items from the database, so any uncommitted edits are replaced before
			' the predicate runs.
			Dim objectsExpanded As ApplicationQuickHelpList = Expand()

			' Match is called on each item in list order and stops at the first True. When nothing
			' matches, FirstOrDefault returns Nothing.
			Return objectsExpanded.Select(Of ApplicationQuickHelp)(Function(obj As BusinessObject) DirectCast(obj, ApplicationQuickHelp)).Where(Function(Item As ApplicationQuickHelp) Match(Item)).FirstOrDefault()
		End Function ' Find 

		''' <summary>
		''' Finds all ApplicationInfo.ApplicationQuickHelp 
		''' instances in the current ApplicationQuickHelpList.
		''' </summary>
		''' <param name="Match">The Predicate to use for searching.</param>
		''' <returns>The list of ApplicationInfo.ApplicationQuickHelp found.
		''' Nothing if no matching instance found.</returns>
		Public Function FindAll(ByVal Match As Predicate(Of ApplicationQuickHelp)) As List(Of ApplicationQuickHelp)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationQuickHelp))")
			If (Match Is Nothing) Then
				Throw New ArgumentNullException("Match")
			End If
			' Like Find, this reloads the items through Expand before filtering, so uncommitted
			' edits are not seen by the predicate.
			Dim objectsExpanded As ApplicationQuickHelpList = Expand()
			' ToList always returns a list. When nothing matches, the result is an empty list
			' rather than Nothing, so callers should check Count instead of testing for Nothing.
			Return objectsExpanded.Select(Of ApplicationQuickHelp)(Function(obj As BusinessObject) DirectCast(obj, ApplicationQuickHelp)).Where(Function(Item As ApplicationQuickHelp) Match(Item)).ToList()
		End Function ' FindAll

		''' <summary>
		''' Expands the items of the current instance 
		''' of the ApplicationInfo.ApplicationQuickHelpList
		''' </summary>
		''' <returns>
		''' Expanded ApplicationInfo.ApplicationQuickHelpList instance.
		''' </returns>
		''' <remarks>
		''' Items of current ApplicationInfo.ApplicationQuickHelpList instance
		''' will be replaced by new instances from database load. Hence any 
		''' changes done to the items in ApplicationInfo.ApplicationQuickHelpList instance
		''' should be committed before using this method.
		''' </remarks>
		Public Overloads Function Expand() As ApplicationQuickHelpList
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return MyBase.Expand()	
		End Function ' Expand

		''' <summary>
		''' Expands the items of the current instance 
		''' of the ApplicationInfo.ApplicationQuickHelpList using the
		''' supplied filter.
		''' </summary>
		''' <param name="newFilter">Filter object containing criteria.</param>
		''' <returns>Expanded ApplicationInfo.ApplicationQuickHelpList instance.</returns>
		''' <remarks>
		''' Items of current ApplicationInfo.ApplicationQuickHelpList instance
		''' will be replaced by new instances from database load. Hence any 
		''' changes done to the items in ApplicationInfo.ApplicationQuickHelpList instance
		''' should be committed before using this method.
		''' </remarks>
		Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationQuickHelpList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)	
		End Function ' Expand

		''' <summary>
		''' Expands the items of the current instance 
		''' of the ApplicationInfo.ApplicationQuickHelpList using the
		''' supplied filter.
		''' </summary>
		''' <param name="newFilter">Filter object containing criteria.</param>
		''' <param name="append">
		''' Specifies whether or not the new items are appended to current ApplicationInfo.ApplicationQuickHelpList instance. 
		''' If true, the existing items in the ApplicationInfo.ApplicationQuickHelpList object will not be replaced by new items.
		''' </param>
		''' <returns>Expanded ApplicationInfo.ApplicationQuickHelpList instance.</returns>
		''' <remarks>
		''' The items of the current ApplicationInfo.ApplicationQuickHelpList instance
		''' will be replaced by new instances from database load if append flag is false. 
		''' Hence any changes done to the items in ApplicationInfo.ApplicationQuickHelpList instance
		''' should be committed before using this method.
		''' </remarks>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationQuickHelpList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)	
		End Function ' Expand

		''' <summary>
		''' Fills a ApplicationInfo.ApplicationQuickHelpList
		''' with items.
		''' </summary>
		''' <param name="Application">Application parameter.</param>
		''' <param name="RegionName">RegionName parameter.</param>
		''' <param name="Language">Language parameter.</param>
		Public Overridable Overloads Sub Fill(ByVal Application As System.String, ByVal RegionName As System.String, ByVal Language As System.String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal Application As String,ByVal RegionName As String,ByVal Language As String)")
			' Reset clears the criteria from any earlier fill. Without it, the three values below
			' would be combined with stale filter entries.
			Filter.Reset()
			' These three filters name the three key columns (KeyPosition 1, 2 and 3). Together
			' they select help entries by the full key.
			Filter.Add("Application", Application)
			Filter.Add("RegionName", RegionName)
			Filter.Add("Language", Language)
			Fill()
		End Sub ' Fill

		''' <summary>
		''' Adds a ApplicationInfo.ApplicationQuickHelp object
		''' into the current ApplicationQuickHelpList.
		''' </summary>
		''' <param name="Item"> ApplicationInfo.ApplicationQuickHelp object those needs to be added.</param>
		''' <returns>The position where the ApplicationInfo.ApplicationQuickHelp
		''' instance was added.</returns>
		Public Overridable Overloads Function Add(ByVal Item As ApplicationQuickHelp) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationQuickHelp)")
			MyBase.Add(Item)
			' This index is only correct if MyBase.Add appends at the end. For example, adding to
			' a list of 3 items returns 3.
			Return (Count - 1)	
		End Function ' Add

		''' <summary>
		''' Creates a new instance of ApplicationInfo.ApplicationQuickHelp
		''' and adds to the ApplicationQuickHelpList.
		''' </summary>
		''' <returns>The created ApplicationInfo.ApplicationQuickHelp instance.</returns>
		Public Overridable Overloads Function Add() As ApplicationQuickHelp
			_logger.Debug(BusinessContext, "Executing Add()")
			Return MyBase.Add()
		End Function ' Add

		''' <summary>
		''' Removes the specified ApplicationInfo.ApplicationQuickHelp from the current 
		''' ApplicationQuickHelpList.
		''' </summary>
		''' <param name="Item">ApplicationInfo.ApplicationQuickHelp instance to be removed.</param>
		Public Overridable Overloads Sub Remove(ByVal Item As ApplicationQuickHelp)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationQuickHelp)")
			MyBase.Remove(Item)	
		End Sub ' Remove

		#End Region ' Public Methods

		#Region "Protected/Internal Methods"

		''' <summary>
		''' Initialises schema of the Application quick help item in the ApplicationInfo.ApplicationQuickHelpList.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim sch As New Schema()
			' When the optional arguments are empty or Nothing, the schema falls back to the
			' list's full type name and the fixed caption below.
			If Not String.IsNullOrEmpty(strFullName) Then
				sch.Name = strFullName
			Else
				sch.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				sch.ItemCaption = strItemCaption
			Else
				sch.ItemCaption = "Application Quick Help"
			End If
			' Every ColumnName below must exist in this table, because each one maps a property to
			' a column of the same row.
			sch.TableName = "APP_QUICK_HELP"
			sch.UsePrimarySearchGroup = True
			sch.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table
			' Each property block follows the same pattern: it is fully configured first and then
			' added to sch. Properties are added in alphabetical order of Name, not in key order.
			Dim AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
				AddedBy.Name = "AddedBy"
				AddedBy.ColumnName = "ADDOPER"
				AddedBy.Type = GetType(System.String)
				AddedBy.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				AddedBy.Caption = "Added by"
				AddedBy.IsValueType = True
				' AddedBy is required, but AddedOn is not. Only the user columns carry IsRequired
				' among the audit fields.
				AddedBy.IsRequired = True
				AddedBy.IsNumberGeneratedUpfront = False
				' Unicode is False on every column here, so text values are mapped as non-Unicode
				' strings.
				AddedBy.Unicode = False
				AddedBy.TypeRef = "USER_ID"
				' Every property in this schema is given AccessModifiers.Public.
				AddedBy.AccessModifier = AccessModifiers.Public
				AddedBy.MaxLength = 20
			sch.Add(AddedBy)
			Dim AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
				AddedOn.Name = "AddedOn"
				AddedOn.ColumnName = "ADDDATE"
				AddedOn.Type = GetType(System.DateTime)
				AddedOn.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				AddedOn.Caption = "Added on"
				AddedOn.IsValueType = True
				AddedOn.IsNumberGeneratedUpfront = False
				AddedOn.Unicode = False
				AddedOn.TypeRef = "datetime"
				AddedOn.AccessModifier = AccessModifiers.Public
			sch.Add(AddedOn)
			Dim Application As StringValuePropertyInfo = New StringValuePropertyInfo()
				Application.Name = "Application"
				Application.ColumnName = "APPLICATION"
				Application.Type = GetType(System.String)
				Application.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				Application.Caption = "Application"
				Application.IsValueType = True
				Application.IsRequired = True
				' Application is the first part of the three-part key. RegionName is second and
				' Language is third, the same order Fill adds its filters in.
				Application.KeyPosition = 1
				Application.IsNumberGeneratedUpfront = False
				Application.Unicode = False
				Application.TypeRef = "APPLICATION_CODE"
				Application.AccessModifier = AccessModifiers.Public
				Application.MaxLength = 12
			sch.Add(Application)
			Dim ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
				ChangedBy.Name = "ChangedBy"
				ChangedBy.ColumnName = "MODOPER"
				ChangedBy.Type = GetType(System.String)
				ChangedBy.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				ChangedBy.Caption = "Modified by"
				ChangedBy.IsValueType = True
				ChangedBy.IsNumberGeneratedUpfront = False
				ChangedBy.Unicode = False
				ChangedBy.TypeRef = "USER_ID"
				ChangedBy.AccessModifier = AccessModifiers.Public
				ChangedBy.MaxLength = 20
			sch.Add(ChangedBy)
			Dim ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
				ChangedOn.Name = "ChangedOn"
				ChangedOn.ColumnName = "MODDATE"
				ChangedOn.Type = GetType(System.DateTime)
				ChangedOn.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				ChangedOn.Caption = "Modified on"
				ChangedOn.IsValueType = True
				ChangedOn.IsNumberGeneratedUpfront = False
				ChangedOn.Unicode = False
				ChangedOn.TypeRef = "datetime"
				ChangedOn.AccessModifier = AccessModifiers.Public
			sch.Add(ChangedOn)
			Dim ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
				ConcurrencyId.Name = "ConcurrencyId"
				ConcurrencyId.ColumnName = "CONCURRENCY_ID"
				ConcurrencyId.Type = GetType(System.Int64)
				ConcurrencyId.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				ConcurrencyId.Caption = "Concurrency ID"
				ConcurrencyId.IsValueType = True
				ConcurrencyId.IsNumberGeneratedUpfront = False
				ConcurrencyId.Unicode = False
				ConcurrencyId.TypeRef = "CONCURRENCY_ID"
				ConcurrencyId.AccessModifier = AccessModifiers.Public
				' The range is 0 to 999999999999 (twelve nines). That is far below the Int64
				' maximum, so the declared Type does not limit it.
				ConcurrencyId.MinValue = 0
				ConcurrencyId.MaxValue = 999999999999
			sch.Add(ConcurrencyId)
			Dim HelpText As StringValuePropertyInfo = New StringValuePropertyInfo()
				HelpText.Name = "HelpText"
				HelpText.ColumnName = "HELP_TEXT"
				HelpText.Type = GetType(System.String)
				HelpText.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				HelpText.Caption = "Help Text"
				HelpText.IsValueType = True
				HelpText.IsNumberGeneratedUpfront = False
				HelpText.Unicode = False
				HelpText.TypeRef = "COMMENTS_LONG"
				HelpText.AccessModifier = AccessModifiers.Public
				' HELP_TEXT allows up to 2000 characters, much longer than the 50-character region
				' description.
				HelpText.MaxLength = 2000
			sch.Add(HelpText)
			Dim Language As StringValuePropertyInfo = New StringValuePropertyInfo()
				Language.Name = "Language"
				Language.ColumnName = "LANGUAGE"
				Language.Type = GetType(System.String)
				Language.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				Language.Caption = "Language"
				Language.IsValueType = True
				Language.IsRequired = True
				' Language is the third key column. A language code longer than 6 characters
				' exceeds MaxLength.
				Language.KeyPosition = 3
				Language.IsNumberGeneratedUpfront = False
				Language.Unicode = False
				Language.TypeRef = "LANGUAGE_CODE"
				Language.AccessModifier = AccessModifiers.Public
				Language.MaxLength = 6
			sch.Add(Language)
			Dim RegionDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
				RegionDescription.Name = "RegionDescription"
				RegionDescription.ColumnName = "REGION_DESCRIPTION"
				RegionDescription.Type = GetType(System.String)
				RegionDescription.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				RegionDescription.Caption = "Description"
				RegionDescription.IsValueType = True
				RegionDescription.IsRequired = True
				RegionDescription.IsNumberGeneratedUpfront = False
				RegionDescription.Unicode = False
				RegionDescription.TypeRef = "MEDIUM_DESCRIPTION"
				RegionDescription.AccessModifier = AccessModifiers.Public
				RegionDescription.MaxLength = 50
			sch.Add(RegionDescription)
			Dim RegionName As StringValuePropertyInfo = New StringValuePropertyInfo()
				RegionName.Name = "RegionName"
				RegionName.ColumnName = "REGION_NAME"
				RegionName.Type = GetType(System.String)
				RegionName.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				RegionName.Caption = "Region"
				RegionName.IsValueType = True
				RegionName.IsRequired = True
				' RegionName is the second key column, limited to 40 characters.
				RegionName.KeyPosition = 2
				RegionName.IsNumberGeneratedUpfront = False
				RegionName.Unicode = False
				RegionName.TypeRef = "FORM_NAME"
				RegionName.AccessModifier = AccessModifiers.Public
				RegionName.MaxLength = 40
			sch.Add(RegionName)
			' The schema is registered only after all nine properties have been added, so it is
			' never visible half-built.
			Schemas.Add(sch)
			_logger.Debug("Exiting InitializeSchema")
		End Sub ' InitializeSchema

		#End Region ' Protected/Internal Methods

		#Region "Shared Methods"

		''' <summary>
		''' Creates and returns a PropertyDescriptorCollection object
		''' that contains a PropertyDescriptor for each property
		''' represented by the ApplicationInfo.ApplicationQuickHelp
		'''  
		''' </summary>
		''' <returns>A System.ComponentModel.PropertyDescriptorCollection.</returns>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Descriptors come from the concrete API type for the item interface, not from the
			' interface itself.
			Dim objectType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationQuickHelp))
			' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
			' class of the item type be found as well.
			Dim meth As System.Reflection.MethodInfo = objectType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Static Or (System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)))
			If (meth Is Nothing) Then
				' When the item type has no such method, the standard TypeDescriptor properties of
				' the concrete type are returned instead.
				Return System.ComponentModel.TypeDescriptor.GetProperties(objectType)

			Else
				' The method is static, so it is invoked with no target and no arguments. Its
				' result is cast directly to PropertyDescriptorCollection.
				Return CType(meth.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)

			End If
		End Function ' PropertyDescriptors()

		#End Region ' Shared Methods

	End Class ' ApplicationQuickHelpList
End Namespace

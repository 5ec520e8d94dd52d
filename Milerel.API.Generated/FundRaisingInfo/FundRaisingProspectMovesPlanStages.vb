' Holds a typed collection of fund raising prospect moves plan stage items on top of the generic
' business object collection, and describes how those items map to the
' FND_PROSPECT_MOVES_PLAN_STAGE table. InitializeClass records the collection and item types,
' resolved to concrete API types, and InitializeSchema builds the column mapping from them; the
' schema reads _List, so it depends on InitializeClass having run. The typed members forward to
' the base collection and cast or convert its results to the stage types. Find and FindAll run a
' caller's predicate over what Expand returns, and Fill narrows the shared Filter to one stage id
' before loading.
Imports Milerel.API.Core
Imports System.Collections.Generic
Imports Milerel.API.Generated.Global
Imports TIMSS.Enumerations
Imports Milerel.Logging



Namespace FundRaisingInfo
''' <summary>
''' Bindable and ListBindable let designer and data-binding tools treat the collection as a bindable
''' list of stage items.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("FundRaisingProspectMovesPlanStages")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class FundRaisingProspectMovesPlanStages
	Inherits Milerel.API.Core.BusinessObjectCollection
	    ''' <summary>
	    ''' One shared logger for every instance of the class; most members log their entry through
	    ''' it, passing the collection's BusinessContext where one is available.
	    ''' </summary>
	    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' Passes the user, organization and organization unit straight to the base collection without
	''' checking them.
	''' </summary>
	Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Used when the collection hangs off a parent business object. The name given here survives
	''' InitializeClass, which only fills in a default name when Name is empty.
	''' </summary>
	Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	''' <summary>
	''' Deserialization constructor: with the Serializable attribute, the runtime calls it to
	''' rebuild the collection, and it hands the stored data to the base.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New (info, context)
	End Sub	
	
	''' <summary>
	''' Intialize the CollecionType and ItemType
	''' </summary>
	Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

		' Keeps any name already given through a constructor and falls back to the class name only
		' for an empty name.
		If Me.Name.Length = 0 Then Me.Name = "FundRaisingProspectMovesPlanStages"
		Me.MilerelNamespace = NamespaceEnum.FundRaisingInfo
		_List = GetType(FundRaisingProspectMovesPlanStages)
		' The collection type is kept both as the declared type and as the concrete API type that
		' App resolves for it; the item type gets the same pair of entries below.
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(FundRaisingProspectMovesPlanStage)
		_ItemType = App.GetAPITypeForInterface(_Item)       

        _logger.Debug("Exiting InitializeClass()")
	End Sub
	
	''' <summary>
    ''' Returns the Fund Raising Prospect Moves Plan Stage domain object at the specified index.
    ''' </summary>
    ''' <param name="nIndex">A zero-based index of the Fund Raising Prospect Moves Plan Stage domain object to get.</param>
    ''' <returns>A Fund Raising Prospect Moves Plan Stage domain object</returns>
    ''' <remarks>Use this property to get a typed reference to a Fund Raising Prospect Moves Plan Stage object in the collection.</remarks>
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingProspectMovesPlanStage
		Get
			' An out-of-range index returns Nothing instead of throwing. With Count = 3, indexes 0
			' to 2 return items, while 3 or -1 return Nothing, so callers must check the result
			' for Nothing.
			If nIndex >= 0 And nIndex < Me.Count Then
				Return CType(MyBase.Item(nIndex), FundRaisingProspectMovesPlanStage)
			Else
				Return Nothing
			End If
		End Get
	End Property
	
	''' <summary>
    ''' Search a Fund Raising Prospect Moves Plan Stage domain object
    ''' </summary>
	Public Function Find(ByVal Match As Predicate(Of FundRaisingProspectMovesPlanStage)) As FundRaisingProspectMovesPlanStage
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingProspectMovesPlanStage))")
		' A missing predicate is rejected up front rather than failing later inside the query.
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' The predicate runs over the result of this class's own Expand(), not over the current
		' items directly. Each element is cast to the stage type, and the first match is returned,
		' or Nothing when none match.
		Return Me.Expand().Select(Function(obj As BusinessObject) CType(obj, FundRaisingProspectMovesPlanStage)).Where(Function(obj As FundRaisingProspectMovesPlanStage) Match(obj)).FirstOrDefault
	End Function

	''' <summary>
    ''' Search all Fund Raising Prospect Moves Plan Stage domain objects
    ''' </summary>
	Public Function FindAll(ByVal Match As Predicate(Of FundRaisingProspectMovesPlanStage)) As System.Collections.Generic.List(Of fundRaisingProspectMovesPlanStage)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingProspectMovesPlanStage))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Same pipeline as Find, but every match is collected into a new List; when nothing
        ' matches, the list is empty rather than Nothing.
        Return Me.Expand().Select(Function(obj As BusinessObject) CType(obj, FundRaisingProspectMovesPlanStage)).Where(Function(obj As FundRaisingProspectMovesPlanStage) Match(obj)).ToList
	End Function

	''' <summary>
    ''' Expands this collection to include all Fund Raising Prospect Moves Plan Stage objects from the database.
    ''' </summary>
	Public Shadows Function Expand() As FundRaisingProspectMovesPlanStages
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

		' Shadows the base Expand so callers get this collection type back; the base result is
		' converted to FundRaisingProspectMovesPlanStages on return.
		Return MyBase.Expand()
	End Function

    ''' <summary>
    ''' Expands this collection using the given Filter object.
    ''' </summary>
    ''' <param name="newFilter">The Filter object to use to expand.</param>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As FundRaisingProspectMovesPlanStages
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' Expands this collection using the given Filter object.
    ''' </summary>
    ''' <param name="newFilter">The Filter object to use.</param>
    ''' <param name="append">If true, Fund Raising Prospect Moves Plan Stage items will be added to the collection. Otherwise, the collection will be cleared first.</param>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As FundRaisingProspectMovesPlanStages
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        ' The append flag is passed through unchanged; the choice between adding items and
        ' clearing first is made in the base Expand.
        Return MyBase.Expand(newFilter, append)
    End Function

	''' <summary>
	''' Fills the collection.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal FundRaisingProspectMovesPlanStageId As Decimal)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal FundRaisingProspectMovesPlanStageId As Decimal)")

		' Resetting first drops any criteria left on the shared Filter, so the load is narrowed by
		' the stage id alone.
		Me.Filter.Reset()
		' The key is added as text; a stage id of 42D becomes "42". The Decimal parameter type
		' matches the Decimal key column declared in InitializeSchema.
		Me.Filter.Add("FundRaisingProspectMovesPlanStageId", CStr(FundRaisingProspectMovesPlanStageId))
        Me.Fill()
	End Sub

	''' <summary>
    ''' Adds a FundRaisingProspectMovesPlanStage object to the end of the collection.
	''' </summary>
    ''' <param name="Item">The FundRaisingProspectMovesPlanStage object to add.</param>
    ''' <returns>The zero-based index of the added object, which is the new last index in the collection.</returns>
	Public Overridable Overloads Function Add(ByVal Item as FundRaisingProspectMovesPlanStage) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingProspectMovesPlanStage)")

		MyBase.Add(Item)
		' The result is computed as Count - 1 after the base Add, so a collection that held 2
		' items returns 2. That equals the new item's position only when the base Add appends at
		' the end.
		Return Me.Count - 1	
	End Function

	''' <summary>
	''' Adds a new FundRaisingProspectMovesPlanStage object to the end of the collection.
	''' </summary>
	''' <returns>The new FundRaisingProspectMovesPlanStage object.</returns>
	Public Overridable Overloads Function Add() As FundRaisingProspectMovesPlanStage
		_logger.Debug(Me.BusinessContext, "Executing Add()")

		' The item is created by the base collection; its result is returned as a
		' FundRaisingProspectMovesPlanStage.
		Return MyBase.Add()
	End Function
	
	''' <summary>
    ''' Removes a specific FundRaisingProspectMovesPlanStage object from the collection.
	''' </summary>
    ''' <param name="Item">The FundRaisingProspectMovesPlanStage object to remove.</param>
	Public Overridable Sub Remove(Byval Item As FundRaisingProspectMovesPlanStage)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingProspectMovesPlanStage)")

		MyBase.Remove(Item)
	End Sub

	''' <summary>
	''' Loads a schema collection with information about the business objects.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional Byval strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

		' Each property below maps one item property to a column of the stage table, giving its
		' .NET type, caption, required flag and length or value limits.
		Dim objSchema As Schema = New Schema()
	    If Not String.IsNullOrEmpty(strFullName) Then
		    objSchema.Name = strFullName
    	Else
		    ' With no name supplied, the schema is named after the collection type's full name,
		    ' taken from _List as set in InitializeClass.
		    objSchema.Name = _List.FullName
	    End If
	    If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Fund Raising Prospect Moves Plan Stage" 
		objSchema.TableName = "FND_PROSPECT_MOVES_PLAN_STAGE" 		 
		objSchema.UsePrimarySearchGroup = true
		objSchema.DatabaseObjectType = 0
		Dim propertyInfoAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
		With propertyInfoAddedBy
			' AddedBy and AddedOn are required, but ChangedBy and ChangedOn below are not, so a
			' record that has never been changed can leave those two empty.
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By" 
			.IsValueType = true
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = 1
			.MinLength = 0
			.MaxLength = 20
		End With
		objSchema.Add(propertyInfoAddedBy)
		Dim propertyInfoAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
		With propertyInfoAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On" 
			.IsValueType = true
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = 1
		End With
		objSchema.Add(propertyInfoAddedOn)
		Dim propertyInfoChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
		With propertyInfoChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By" 
			.IsValueType = true
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = 1
			.MinLength = 0
			.MaxLength = 20
		End With
		objSchema.Add(propertyInfoChangedBy)
		Dim propertyInfoChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
		With propertyInfoChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On" 
			.IsValueType = true
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = 1
		End With
		objSchema.Add(propertyInfoChangedOn)
		Dim propertyInfoComments As StringValuePropertyInfo = New StringValuePropertyInfo()
		With propertyInfoComments
			.Name = "Comments"
			.ColumnName = "COMMENTS"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Comments" 
			.IsValueType = true
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "COMMENTS_MEDIUM"
			.AccessModifier = 1
			.MinLength = 0
			.MaxLength = 255
		End With
		objSchema.Add(propertyInfoComments)
		Dim propertyInfoConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
		With propertyInfoConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id" 
			.IsValueType = true
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = 1
			' The range is symmetric, so concurrency values from -999999999999 to 999999999999
			' pass the schema limits.
			.MinValue = -999999999999
			.MaxValue = 999999999999
		End With
		objSchema.Add(propertyInfoConcurrencyId)
		Dim propertyInfoFundRaisingProspectMovesPlanId As LongValuePropertyInfo = New LongValuePropertyInfo()
		With propertyInfoFundRaisingProspectMovesPlanId
			.Name = "FundRaisingProspectMovesPlanId"
			.ColumnName = "FND_PROSPECT_MOVES_PLAN_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Fund Raising Prospect Moves Plan Id" 
			.IsValueType = true
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = 1
			' Zero is the lowest value this plan id accepts; negative ids fall outside the schema
			' range.
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		objSchema.Add(propertyInfoFundRaisingProspectMovesPlanId)
		Dim propertyInfoFundRaisingProspectMovesPlanStageId As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
		With propertyInfoFundRaisingProspectMovesPlanStageId
			.Name = "FundRaisingProspectMovesPlanStageId"
			.ColumnName = "FND_PROSPECT_MOVES_PLAN_STAGE_ID"
			.Type = GetType(Decimal)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Fund Raising Prospect Moves Plan Stage Id" 
			.IsAutoNumbered = True
			.IsValueType = true
			.IsRequired = True
			' This is the collection's only key column. It is auto-numbered and generated upfront,
			' and it is the column Fill filters on.
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = True
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = 1
			.MinValue = 0D
			.MaxValue = 999999999999D
		End With
		objSchema.Add(propertyInfoFundRaisingProspectMovesPlanStageId)
		Dim propertyInfoMovesStageCode As StringValuePropertyInfo = New StringValuePropertyInfo()
		With propertyInfoMovesStageCode
			.Name = "MovesStageCode"
			.ColumnName = "MOVES_STAGE_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Moves Stage" 
			.IsValueType = true
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = 1
			.MinLength = 0
			.MaxLength = 24
		End With
		objSchema.Add(propertyInfoMovesStageCode)
		Dim propertyInfoMovesStageDate As DateValuePropertyInfo = New DateValuePropertyInfo()
		With propertyInfoMovesStageDate
			.Name = "MovesStageDate"
			.ColumnName = "MOVES_STAGE_DATE"
			.Type = GetType(System.DateTime)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Moves Stage Date" 
			.IsValueType = true
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = 1
		End With
		objSchema.Add(propertyInfoMovesStageDate)
		Dim propertyInfoSolicitorMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo()
		With propertyInfoSolicitorMasterCustomerId
			.Name = "SolicitorMasterCustomerId"
			.ColumnName = "SOLICITOR_MAST_CUST_ID"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Solicitor Customer ID" 
			.IsValueType = true
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = 1
			' The maximum length is read at run time from the cached CUS application parameter
			' CUSTOMER_ID_LENGTH, using a new BusinessContext, so it follows that setting. A value
			' that cannot be converted to Integer makes CType throw, which stops the schema from
			' being built.
			.MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
		End With
		objSchema.Add(propertyInfoSolicitorMasterCustomerId)
		' The solicitor sub customer id has no required flag or value range, unlike the master id
		' above it, which has a length limit.
		Dim propertyInfoSolicitorSubCustomerID As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
		With propertyInfoSolicitorSubCustomerID
			.Name = "SolicitorSubCustomerID"
			.ColumnName = "SOLICITOR_SUB_CUST_ID"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "SolicitorSub Customer" 
			.IsValueType = true
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = 1
		End With
		objSchema.Add(propertyInfoSolicitorSubCustomerID)

        ' The finished schema is only registered with the collection once every property has been
        ' added.
        Me.Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
	End Sub

	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection 
		' The descriptors come from the concrete item type that App resolves for the interface,
		' not from the interface itself.
		Dim objectType As Type = App.GetAPITypeForInterface(GetType(FundRaisingProspectMovesPlanStage))
		' Looks for a public static PropertyDescriptors method on that type, and FlattenHierarchy
		' lets a static method inherited from a base class count as well.
		Dim propertySelectorMember As System.Reflection.MethodInfo = objectType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
		' When the item type declares no such method, the standard TypeDescriptor properties of
		' the concrete type are returned instead.
		If propertySelectorMember Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(objectType)		 
	    ' The method is static, so it is invoked with no target and no arguments, and its result
	    ' is cast to a PropertyDescriptorCollection.
	    Return CType(propertySelectorMember.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
	End Function

End Class
End Namespace

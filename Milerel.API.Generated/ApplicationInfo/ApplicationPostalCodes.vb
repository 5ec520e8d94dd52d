' Provides a typed collection of ApplicationPostalCode items over BusinessObjectCollection, mapped
' to the APP_POSTAL_CODE table. InitializeClass records the list and item types and resolves their
' concrete API types through [Global].App. InitializeSchema then describes each column, with
' PostalCode and City as key positions 1 and 2. The typed Item, Expand, Add and Remove members
' wrap the base members and cast their results. Find and FindAll expand the collection first and
' then filter in memory, and Fill(PostalCode, City) sets a two-value filter before loading.
Imports System.Data.OleDb
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace ApplicationInfo
	<Serializable()> _
	<System.ComponentModel.Description("ApplicationPostalCodes")> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.ListBindable(True)> _
	Public Class  ApplicationPostalCodes
    Inherits BusinessObjectCollection

#Region "Declarations"
	''' <summary>
	''' One shared logger for the class writes the entering, exiting and executing trace messages of
	''' every member below.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructors"
		  Public Sub New()
      MyBase.New()

		End Sub
			  Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)

		End Sub
		  Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)

		End Sub
	  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
	  MyBase.New(info, context)
	  End Sub
#End Region

#Region "Public Methods"
	  Protected Overrides Sub InitializeClass()
	  _logger.Debug("Entering InitializeClass()")

		' A name that is already set is kept, and only an empty one gets the class name.
		If Me.Name.Length = 0 Then Me.Name = "ApplicationPostalCodes"
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo

    ' _List and _Item hold the declared types, and the _ListType and _ItemType fields hold
    ' whatever GetAPITypeForInterface maps them to. InitializeSchema falls back to _List.FullName,
    ' so it needs _List set here.
    _List = GetType(ApplicationPostalCodes)
    _ListType = [Global].App.GetAPITypeForInterface(_List)
    _Item = GetType(ApplicationPostalCode)
    _ItemType = [Global].App.GetAPITypeForInterface(_Item)

		_logger.Debug("Exiting InitializeClass()")
	  
	  End Sub

	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationPostalCode
		Get
			' An out-of-range index returns Nothing instead of throwing. With 3 items, indexes 0
			' to 2 return items, while -1 and 3 both return Nothing.
			If nIndex >= 0 And nIndex < MyBase.Count Then Return MyBase.Item(nIndex)
			Return Nothing
		End Get
	End Property
	Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationPostalCode)) As ApplicationPostalCode
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationPostalCode))")
		' A null predicate is rejected before Expand runs, so a bad call does no loading work.
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' The search runs over what Expand() returns, not only over this instance's current
		' contents. Each element is cast to ApplicationPostalCode, and the first match or Nothing
		' is returned.
		Dim results As ApplicationPostalCodes = Me.Expand()
		Return results.Select(Of ApplicationPostalCode)(Function(obj) DirectCast(obj, ApplicationPostalCode)).Where(Function(obj) Match(obj)).FirstOrDefault()
	End Function
	Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationPostalCode)) As System.Collections.Generic.List(Of ApplicationPostalCode)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationPostalCode))")
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		Dim results As ApplicationPostalCodes = Me.Expand()
		' ToList builds a new list, empty when nothing matches. Adding to or removing from that
		' list does not change this collection's membership.
		Return results.Select(Of ApplicationPostalCode)(Function(obj) DirectCast(obj, ApplicationPostalCode)).Where(Function(obj) Match(obj)).ToList()
	End Function


	Shadows Function Expand() As ApplicationPostalCodes
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		' DirectCast throws InvalidCastException if the base Expand returns a collection of
		' another type.
		Return DirectCast(MyBase.Expand(), ApplicationPostalCodes)
	End Function

	Shadows Function Expand(ByVal newFilter As Filter) As ApplicationPostalCodes
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), ApplicationPostalCodes)
	End Function

	Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationPostalCodes
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		' The append flag is passed unchanged to the base Expand, which decides how the new filter
		' combines with existing contents.
		Return DirectCast(MyBase.Expand(newFilter, append), ApplicationPostalCodes)
	End Function

	'INCLUDE THE OVERLOADED FILL METHOD ONLY IF THERE ARE PARAMETERS
	Public Overridable Overloads Sub Fill(ByVal PostalCode As String,ByVal City As String )
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal PostalCode As String,ByVal City As String)")
		' Reset clears earlier conditions, so repeated Fill calls do not pile up filters. The two
		' names match the schema properties that form the key.
		Me.Filter.Reset()
		Me.Filter.Add("PostalCode", PostalCode)
		Me.Filter.Add("City", City)
		' The parameterless base Fill does the load using the filter just built.
		Fill()
	End Sub


	
	Public Overridable Overloads Function Add(ByVal Item As ApplicationPostalCode ) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationPostalCode)")
	  ' The index reported is Count - 1 after the base add. For example, adding to a collection of
	  ' two items returns 2.
	  MyBase.Add(Item)
	  Return Me.Count - 1

	End Function

	'INCLUDE THE OVERLOADED ADD METHOD ONLY IF THERE ARE NO MANDATORY PARAMETERS
	Public Overridable Overloads Function Add() As ApplicationPostalCode
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		' The base creates the new item, and the cast exposes it as ApplicationPostalCode for the
		' caller to populate.
		Return DirectCast(MyBase.Add(), ApplicationPostalCode)

	End Function

	Public Overridable Overloads Sub Remove(ByVal Item As ApplicationPostalCode)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationPostalCode)")
	  ' Removal is left to the base collection. This overload only narrows the parameter type.
	  MyBase.Remove(Item)

	End Sub

#End Region

#Region "Protected Members"

		  Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String="",Optional ByVal strItemCaption As String="")
    _logger.Debug("Entering InitializeSchema")
		  Dim objSchema As New Schema
		' An empty or Nothing argument falls back to _List.FullName for the name and "Application
		' Postal Code" for the caption.
		If Not String.IsNullOrEmpty(strFullName) Then
			objSchema.Name = strFullName
		Else
		  objSchema.Name = _List.FullName
		End If

		If Not String.IsNullOrEmpty(strItemCaption) Then
			objSchema.ItemCaption = strItemCaption
		Else
		  objSchema.ItemCaption = "Application Postal Code"
		End If

		' Table-level settings apply to every property added below.
		objSchema.TableName = "APP_POSTAL_CODE"
		objSchema.UsePrimarySearchGroup = True
		objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		
		



		
		' Each property info maps a property Name to a database ColumnName, with a TypeRef naming
		' its data type and protected access. AddedBy is required and limited to 20 characters.
		Dim prop_AddedBy As New StringValuePropertyInfo
		With prop_AddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = True
			.IsRequired = true
         
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
		  .MaxLength = 20
        
		End With
    objSchema.Add(prop_AddedBy)
		
		' The date audit columns AddedOn and ChangedOn, unlike AddedBy, do not set IsRequired and
		' have no length limit.
		Dim prop_AddedOn As New DateValuePropertyInfo
		With prop_AddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True
         
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
      
		End With
    objSchema.Add(prop_AddedOn)
		
		Dim prop_ChangedBy As New StringValuePropertyInfo
		With prop_ChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = True
         
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
		  .MaxLength = 20
        
		End With
    objSchema.Add(prop_ChangedBy)
		
		Dim prop_ChangedOn As New DateValuePropertyInfo
		With prop_ChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = True
         
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
      
		End With
    objSchema.Add(prop_ChangedOn)
						
		Dim prop_City As New StringValuePropertyInfo
		With prop_City
			.Name = "City"
			.ColumnName = "CITY"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "City"
			.IsValueType = True
			.IsRequired = true
         
			' KeyPosition 2 combines with PostalCode's KeyPosition 1 into a two-part key, in the
			' same order as the Fill overload's parameters.
			.KeyPosition = 2
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ADDRESS_CITY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
		  .MaxLength = 40
        
		End With
    objSchema.Add(prop_City)
		
		' ConcurrencyId is a Long bounded from 0 to 999999999999, a twelve-digit maximum.
		Dim prop_ConcurrencyId As New LongValuePropertyInfo
		With prop_ConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True
         
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
		  .MinValue = 0 
		  .MaxValue = 999999999999      
		End With
    objSchema.Add(prop_ConcurrencyId)
		
		' MainCity shares City's caption, TypeRef and 40-character limit, but it is neither part
		' of the key nor required.
		Dim prop_MainCity As New StringValuePropertyInfo
		With prop_MainCity
			.Name = "MainCity"
			.ColumnName = "MAIN_CITY"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "City"
			.IsValueType = True
         
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "ADDRESS_CITY"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
		  .MaxLength = 40
        
		End With
    objSchema.Add(prop_MainCity)
		
		Dim prop_PostalCode As New StringValuePropertyInfo
		With prop_PostalCode
			.Name = "PostalCode"
			.ColumnName = "POSTAL_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Postal Code"
			.IsValueType = True
			.IsRequired = true
         
			' PostalCode cannot change on update, but City, the other key part, has no such
			' setting.
			.IsReadOnly.OnUpdate = True  
			.KeyPosition = 1
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "POSTAL_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
		  .MaxLength = 15
        
		End With
    objSchema.Add(prop_PostalCode)
		
		Dim prop_State As New StringValuePropertyInfo
		With prop_State
			' The schema uses the Name StateCode, not the variable name. This column is required,
			' limited to 6 characters, and offered in advanced search.
			.Name = "StateCode"
			.ColumnName = "STATE_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "State"
			.IsValueType = True
			.IsRequired = true
         
			.IsAvailableforAdvancedSearch = True
         
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "STATE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
		  .MaxLength = 6
        
		End With
    objSchema.Add(prop_State)
		
	  ' Country is a Code property resolved through the custom AppCountryLookup. It is required,
	  ' fixed on update, and sets no MaxLength.
	  Dim prop_Country As New CodePropertyInfo 

		With prop_Country
         
	   .LookupType = LookupEnums.LookupConfigType.Custom 
		  .LookupName = "AppCountryLookup"
		  .Name = "CountryCode"
		  .ColumnName = "COUNTRY_CODE"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Code
		  .Caption = "Country"
		  .IsValueType = True
		  .IsRequired = True
		  .IsReadOnly.OnUpdate = True
		 
		  .Unicode = False
		  .TypeRef = "COUNTRY_CODE"
		  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Protected
         
		End With
	  objSchema.Add(prop_Country)
		
	' Add the schema for this item
		Me.Schemas.Add(objSchema)

	  _logger.Debug("Exiting InitializeSchema")
		End Sub


	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		' Descriptors come from the concrete item type that the interface maps to, not from the
		' interface itself.
		Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationPostalCode))
		' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class be
		' found too.
		Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
		If method Is Nothing Then
			' Without such a method, the standard TypeDescriptor reflection over the concrete type
			' supplies the descriptors.
			Return System.ComponentModel.TypeDescriptor.GetProperties(type)
		Else
			' Invoke with a Nothing target and Nothing arguments calls the method as static with
			' no parameters. A different return type makes DirectCast throw.
			Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function

#End Region
	End Class

End Namespace

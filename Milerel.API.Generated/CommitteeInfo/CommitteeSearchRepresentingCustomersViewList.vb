' Holds a typed list of committee-search "representing customer" view records and describes how
' they map onto a database view. InitializeClass records the list and item types, resolving the
' types actually used through App.GetAPITypeForInterface. InitializeSchema builds the single
' Schema that maps each property to a view column, and Fill loads rows for one customer key pair
' through the base filter. Find and FindAll search the list returned by Expand rather than the
' current contents. The shared PropertyDescriptors function lets data binding discover the item's
' properties without an instance.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace CommitteeInfo

	<Serializable(), Description("CommitteeSearchRepresentingCustomersViewList")>
	<Bindable(True)>
	<ComponentModel.ListBindable(True)>
	Public Class CommitteeSearchRepresentingCustomersViewList
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance and is used only for the debug entry and exit
		''' traces below.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
			
	#Region " Constructors "
		Public Sub New()
			MyBase.New
			
		End Sub

		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		
		End Sub

		Public Sub New(Name As String, ParentObject as BusinessObject)
			MyBase.New(Name, ParentObject)
		
		End Sub

		''' <summary>
		''' Lets deserialization rebuild the collection through the base serialization constructor,
		''' which a Serializable type needs when it carries its own state.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	#End Region
				
		''' <summary>
		''' Assigns the declared list and item types, then resolves the types used at run time
		''' through App, so the concrete types may differ from the declared ones. InitializeSchema
		''' falls back to _List.FullName, so it relies on _List having been set here.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name that is already assigned is kept; only an empty name is replaced with the
			' class name.
			If Me.Name.Length = 0 Then
				Me.Name = "CommitteeSearchRepresentingCustomersViewList"
			End If
			MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommitteeInfo
			_List = GetType(CommitteeSearchRepresentingCustomersViewList)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(CommitteeSearchRepresentingCustomersView)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub		
		
		''' <summary>
		''' Returns Nothing instead of throwing when the index is out of range. For example, with
		''' Count = 3, indexes -1 and 3 both give Nothing, while 0 to 2 return the cast item.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(nIndex As Integer) As CommitteeSearchRepresentingCustomersView
			Get
				If (nIndex >= 0) And (nIndex < Count) Then
					Return CType(MyBase.Item(nIndex),CommitteeSearchRepresentingCustomersView)
				Else
					Return Nothing
				End If
			End Get
		End Property
		
		''' <summary>
		''' Checks the predicate before any expansion runs, so a null Match throws without loading
		''' data. It returns the first expanded item that matches, or Nothing when none does.
		''' </summary>
		Overloads Function Find(Match As Predicate(Of CommitteeSearchRepresentingCustomersView)) As CommitteeSearchRepresentingCustomersView
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CommitteeSearchRepresentingCustomersView))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			
		    Dim expandedList As CommitteeSearchRepresentingCustomersViewList = Expand()
		    ' DirectCast requires every element to be the item type, or it throws
		    ' InvalidCastException.
		    Return expandedList.Select(Function(obj)DirectCast(obj,CommitteeSearchRepresentingCustomersView)).Where(Function(itm) Match(itm)).FirstOrDefault()
			
		End Function
		
		''' <summary>
		''' Works like Find but collects every match into a new List, which is empty rather than
		''' Nothing when no item matches.
		''' </summary>
		Overloads Function FindAll(Match As Predicate(Of CommitteeSearchRepresentingCustomersView)) As List(Of CommitteeSearchRepresentingCustomersView)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CommitteeSearchRepresentingCustomersView))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			
		    Dim expandedList As CommitteeSearchRepresentingCustomersViewList = Expand()
		    Return expandedList.Select(Function(obj)DirectCast(obj,CommitteeSearchRepresentingCustomersView)).Where(Function(itm) Match(itm)).ToList()
						
		End Function
		
		''' <summary>
		''' These Expand overloads only narrow the base result to this list type. CType throws
		''' InvalidCastException if the base returns a list of another type.
		''' </summary>
		Overloads Function Expand() As CommitteeSearchRepresentingCustomersViewList
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand,CommitteeSearchRepresentingCustomersViewList)
		End Function
		
		Overloads Function Expand(newFilter As Filter) As CommitteeSearchRepresentingCustomersViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter),CommitteeSearchRepresentingCustomersViewList)
		End Function
		
		''' <summary>
		''' The append flag is passed to the base unchanged.
		''' </summary>
		Overloads Function Expand(newFilter As Filter, append As Boolean) As CommitteeSearchRepresentingCustomersViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append),CommitteeSearchRepresentingCustomersViewList)
		End Function
		
		''' <summary>
		''' Loads the rows for one customer key pair. Fill("000123", "0") leaves the filter with
		''' exactly MasterCustomerId = "000123" and SubCustomerId = "0" before the parameterless
		''' Fill runs.
		''' </summary>
		Overridable Overloads Sub Fill(MasterCustomerId As String, SubCustomerId As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As String)")
			
			' Clears earlier criteria first, so conditions from a previous Fill or filter cannot
			' stay in effect alongside the new key pair.
			Filter.Reset
			Filter.Add("MasterCustomerId", MasterCustomerId)
			Filter.Add("SubCustomerId", SubCustomerId)
			
			Fill()
			
			
		End Sub
		
		''' <summary>
		''' Returns Count - 1 after the base add, which is the new item's index when the base
		''' appends at the end. Adding to a list of 4 items returns 4.
		''' </summary>
		Overridable Overloads Function Add(Item As CommitteeSearchRepresentingCustomersView) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommitteeInfo.CommitteeSearchRepresentingCustomersView)")
			MyBase.Add(Item)
			Return (Me.Count - 1)
		End Function		
		
		''' <summary>
		''' Returns the item the base creates and adds, cast to the item type.
		''' </summary>
		Overridable Overloads Function Add() As CommitteeSearchRepresentingCustomersView
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add,CommitteeSearchRepresentingCustomersView)
		End Function
		
		Overridable Overloads Sub Remove(Item As CommitteeSearchRepresentingCustomersView)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommitteeInfo.CommitteeSearchRepresentingCustomersView)")
			MyBase.Remove(Item)
		End Sub
			
		''' <summary>
		''' Builds one Schema that describes the view. A non-empty strFullName or strItemCaption
		''' overrides the default name and caption; an empty or omitted argument falls back to the
		''' list type's full name and the fixed caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			
			Dim sch As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				sch.Name = strFullName
			Else
				sch.Name = _List.FullName
			End If
			
			If Not String.IsNullOrEmpty(strItemCaption) Then
				sch.ItemCaption = strItemCaption
			Else
				sch.ItemCaption = "Committee Search Representing Customers View"
			End If
			
			' The schema targets a database view, not a table.
			sch.TableName = "COM_SEARCH_REPRESENTING_CUSTOMERS_VW"
	    sch.UsePrimarySearchGroup = True
			
			sch.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
						
			' Each property info maps a public property name to a view column and carries its
			' caption, type reference, required flag and length range. Here MinLength is always 0,
			' so only MaxLength limits length.
			Dim propCity As New StringValuePropertyInfo
			With propCity
				.Name = "City"
				.ColumnName = "CITY"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 40
				
			End With
			sch.Add(propCity)
						
			Dim propClassCodeDescription As New StringValuePropertyInfo
			With propClassCodeDescription
				.Name = "ClassCodeDescription"
				.ColumnName = "CLASS_CODE_DESCR"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Class Code Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 8000
				
			End With
			sch.Add(propClassCodeDescription)
						
			Dim propLabelName As New StringValuePropertyInfo
			With propLabelName
				.Name = "LabelName"
				.ColumnName = "label_name"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Label Name"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 80
				
			End With
			sch.Add(propLabelName)
						
			Dim propLastFirstName As New StringValuePropertyInfo
			With propLastFirstName
				.Name = "LastFirstName"
				.ColumnName = "LAST_FIRST_NAME"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Last First Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 80
				
			End With
			sch.Add(propLastFirstName)
						
			' MasterCustomerId and SubCustomerId carry KeyPosition 1 and 2, which together form
			' the composite key of a row.
			Dim propMasterCustomerId As New StringValuePropertyInfo
			With propMasterCustomerId
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    ' Unlike the fixed limits, this maximum is read when the schema is built, from the
		    ' cached application parameter CUS / CUSTOMER_ID_LENGTH through a new BusinessContext.
		    ' CInt throws if the parameter value is not numeric, so building the schema depends on
		    ' that cache.
		    .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(new BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				
			End With
			sch.Add(propMasterCustomerId)
						
			Dim propPrimaryEmailAddress As New StringValuePropertyInfo
			With propPrimaryEmailAddress
				.Name = "PrimaryEmailAddress"
				.ColumnName = "PRIMARY_EMAIL_ADDRESS"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Primary Email Address"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EMAIL_ADDRESS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 100
				
			End With
			sch.Add(propPrimaryEmailAddress)
						
			Dim propRecordType As New StringValuePropertyInfo
			With propRecordType
				.Name = "RecordType"
				.ColumnName = "RECORD_TYPE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Record Type"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "char"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 1
				
			End With
			sch.Add(propRecordType)
						
			Dim propSearchName As New StringValuePropertyInfo
			With propSearchName
				.Name = "SearchName"
				.ColumnName = "search_name"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Search Name"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 80
				
			End With
			sch.Add(propSearchName)
						
			Dim propState As New StringValuePropertyInfo
			With propState
				.Name = "State"
				.ColumnName = "STATE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "State"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "STATE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 40
				
			End With
			sch.Add(propState)
						
			Dim propSubCustomerId As New StringValuePropertyInfo
			With propSubCustomerId
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				.MinLength = 0
		    .MaxLength = 5
				
			End With
			sch.Add(propSubCustomerId)
						
			' A code property rather than a plain string: its values go through the AppCodeLookup
			' lookup, restricted by the Type parameter to CUSTOMER_CLASS codes.
			Dim propCustomerClassCode As New CodePropertyInfo
			With propCustomerClassCode
				.LookupType = Core.LookupEnums.LookupConfigType.CodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CustomerClassCode"
				.ColumnName = "CUSTOMER_CLASS_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Customer Class"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
				
				
				
				.Parameters.Add(New CodeParameter("Type", "CUSTOMER_CLASS", False))
		
			End With
			sch.Add(propCustomerClassCode)
					
			' The schema is registered only after all its properties have been added.
			Schemas.Add(sch)
			_logger.Debug("Exiting InitializeSchema")
			
		End Sub
	
		''' <summary>
		''' Resolves the concrete item type through App and looks for a public static
		''' PropertyDescriptors method on it, inherited ones included through FlattenHierarchy. If
		''' the method exists, it is invoked with no target and no arguments; otherwise
		''' TypeDescriptor.GetProperties reads the type's properties by reflection.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			
			Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(CommitteeSearchRepresentingCustomersView))
			
			Dim GetPropertyDescriptors2 As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
			
			If GetPropertyDescriptors2 IsNot Nothing Then
			
				Return CType(GetPropertyDescriptors2.Invoke(Nothing,Nothing),PropertyDescriptorCollection)
			
			Else
			
				Return TypeDescriptor.GetProperties(t)
			
			End If
			
		End Function
	End Class
End Namespace

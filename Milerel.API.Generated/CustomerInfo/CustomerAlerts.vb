' Holds a typed list of CustomerAlert business objects mapped to the CUS_ALERT table, on top of
' BusinessObjectCollection. InitializeClass records the list and item interface types and resolves
' their concrete API types through App.GetAPITypeForInterface. InitializeSchema builds the column
' map, key order and validation bounds, then registers them in Schemas. Fill(key parts) resets the
' shared Filter, adds the four key columns and calls the parameterless Fill. Find and FindAll
' search the result of Expand, cast each element to CustomerAlert and apply the caller's
' predicate. The remaining members cast base-class results to the typed CustomerAlert and
' CustomerAlerts.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports TIMSS.Enumerations
Namespace CustomerInfo
<Serializable(), _
Description("CustomerAlerts"), _
Bindable(true), _
ListBindable(true)> _
Public Class CustomerAlerts
	Inherits Milerel.API.Core.BusinessObjectCollection

	''' <summary>
	''' A single shared logger serves every instance of this collection, so its debug output is not
	''' tied to any one list.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	#Region "Constructors"
	Public Sub New()
        MyBase.New  
    End Sub 
	
			
	''' <summary>
	''' Forwards the user, organization and organization unit identifiers unchanged to the base
	''' collection.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	
	''' <summary>
	''' A non-empty Name passed here survives InitializeClass, which only assigns the default
	''' "CustomerAlerts" when Name is empty.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	    ''' <summary>
	    ''' Matches the (SerializationInfo, StreamingContext) signature that .NET serialization
	    ''' uses, and hands both arguments to the base.
	    ''' </summary>
	    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
            
	#End Region
		
	''' <summary>
	''' _List and _Item hold the interface types, while _ListType and _ItemType hold the concrete
	''' API types resolved from them. InitializeSchema falls back to _List.FullName, so it depends
	''' on _List having been set here.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		If Name.Length = 0 Then Name = "CustomerAlerts"
		MilerelNamespace = NamespaceEnum.CustomerInfo
		_List = GetType(CustomerAlerts)
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(CustomerAlert)
		_ItemType = App.GetAPITypeForInterface(_Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub
	
	#Region "Code Based On Filter"
	                	
	''' <summary>
	''' An out-of-range index returns Nothing instead of throwing. With Count = 3, indexes 0 to 2
	''' return items, while 3 or -1 return Nothing.
	''' </summary>
	Default Public Overloads ReadOnly Property ItemByIndex(ByVal nIndex As Integer) As Global.Milerel.API.Generated.CustomerInfo.CustomerAlert
		Get
			If nIndex >= 0 And nIndex < Count Then Return DirectCast(MyBase.Item(nIndex), Global.Milerel.API.Generated.CustomerInfo.CustomerAlert) Else Return Nothing
		End Get
	End Property
			
	''' <summary>
	''' A null predicate is rejected before Expand is called. The search runs over the collection
	''' returned by Expand rather than over Me directly. It returns the first match in list order,
	''' or Nothing when no element matches.
	''' </summary>
	Public Function Find(Match As Predicate(Of CustomerAlert)) As Global.Milerel.API.Generated.CustomerInfo.CustomerAlert
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerAlert))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If 
			
		Dim localCol As CustomerAlerts = Expand()
		' DirectCast throws InvalidCastException if any element of the expanded collection is not
		' a CustomerAlert.
		Return localCol.Select(Function(obj As Milerel.API.Core.BusinessObject) DirectCast(obj, CustomerAlert)).Where( Function(obj As CustomerAlert) Match(obj)).FirstOrDefault
	End Function
			
	''' <summary>
	''' Works like Find, but gathers every match into a new List. The list is empty rather than
	''' Nothing when no element matches.
	''' </summary>
	Public Function [FindAll](Match As Predicate(Of CustomerAlert)) As Global.System.Collections.Generic.List(Of Global.Milerel.API.Generated.CustomerInfo.CustomerAlert)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAlert))")
			
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If 
			
		Dim localCol As CustomerAlerts = Expand()
		Return localCol.Select(Function(obj As Milerel.API.Core.BusinessObject) DirectCast(obj, CustomerAlert)).Where( Function(obj As CustomerAlert) Match(obj)).ToList	
	End Function
				
	''' <summary>
	''' The Expand overloads add only logging and a cast of the base result to CustomerAlerts. The
	''' cast throws if the base returns any other collection type.
	''' </summary>
	Public Overloads Function Expand() As Global.Milerel.API.Generated.CustomerInfo.CustomerAlerts
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
				
		Return DirectCast(MyBase.Expand(), CustomerAlerts)
	End Function
			
    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As Global.Milerel.API.Generated.CustomerInfo.CustomerAlerts
    	_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), CustomerAlerts)
    End Function
            
    ''' <summary>
    ''' The append flag is passed through to the base Expand unchanged.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As Global.Milerel.API.Generated.CustomerInfo.CustomerAlerts
    	_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return DirectCast(MyBase.Expand(newFilter, append), CustomerAlerts)
    End Function
            
	''' <summary>
	''' Filter.Reset clears earlier criteria so they cannot narrow this load. The four key columns
	''' are then added in the same order as their KeyPosition values in the schema: MasterCustomerId
	''' 1, SubCustomerId 2, OrganizationId 3, OrganizationUnitId 4.
	''' </summary>
	Public Overridable Overloads Sub [Fill](ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
		Filter.Reset()
			
		Filter.Add("MasterCustomerId", MasterCustomerId)
		Filter.Add("SubCustomerId", SubCustomerId)
		Filter.Add("OrganizationId", OrganizationId)
		Filter.Add("OrganizationUnitId", OrganizationUnitId)
					
		' The parameterless Fill runs with the filter built just above.
		[Fill]()
	End Sub	
					
	#End Region	
            
    #Region "Collection Methods"
    ''' <summary>
    ''' Adds a new CustomerAlert Item to the list of CustomerAlert items
    ''' </summary>
    ''' <param name="Item">New business object to add</param>
    ''' <returns>0-based index of the added item</returns>
    Public Overridable Function Add(ByVal Item As CustomerAlert) As Integer
		' The returned index is Count - 1 taken after the base Add, which is the last position.
		' For example, with two items the added item reports index 2.
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAlert)")
        MyBase.Add(Item)
        Return Count - 1
    End Function
    
    ''' <summary>
    ''' Adds a new CustomerAlert item to the list
    ''' </summary>
    ''' <returns>The item added</returns>
    Public Overridable Function Add() As Global.Milerel.API.Generated.CustomerInfo.CustomerAlert
		_logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The new item is created by the base Add, and this overload only casts it to
        ' CustomerAlert.
        Return DirectCast(MyBase.Add(), CustomerAlert)
    End Function

   
    ''' <summary>
    ''' Removes the specified item from the list
    ''' </summary>
    ''' <param name="Item">The item which you want to remove</param>
    Public Overridable Overloads Sub Remove(ByVal Item As CustomerAlert)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAlert)")
        ' Forwards to the base Remove with the typed item.
        MyBase.Remove(Item)
    End Sub
    #End Region
    
#Region "Schema"
    
    ''' <summary>
    ''' Initializes Schema for the object
    ''' </summary>
    ''' <param name="strFullName"> optional param</param>
    ''' <param name="strItemCaption"> optional param</param>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
    	' Non-empty optional arguments override the defaults. Otherwise the schema name comes from
    	' _List.FullName and the caption is "Customer Alert".
    	_logger.Debug("Entering InitializeSchema")
        Dim schema As New Milerel.API.Core.Schema
        
        If Not String.IsNullOrEmpty(strFullName) Then
        	schema.Name = strFullName
        Else
       		schema.Name = _List.FullName
       	End If
       	
       	If Not String.IsNullOrEmpty(strItemCaption) Then
       		schema.ItemCaption = strItemCaption
       	Else
        	schema.ItemCaption = "Customer Alert"
        End If
        
        
        ' Binds the schema to the CUS_ALERT table as a table-type database object with the primary
        ' search group enabled.
        schema.TableName = "CUS_ALERT"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
        
        Dim pi As Milerel.API.Core.PropertyInfo

        #Region "Property Definitions"
		          
		' SubCustomerId is the second key part. Its number is generated up front and its value
		' must lie between -999 and 999.
		pi = New Milerel.API.Core.IntegerValuePropertyInfo With {.Name = "SubCustomerId", _
				   .ColumnName = "SUB_CUSTOMER_ID", _
				   .Type = GetType(Integer), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Sub Customer Id", _
				   .IsValueType = True, _
				   .IsRequired = True, _
				   .KeyPosition = 2, _
				   .IsNumberGeneratedUpfront = True, _
				   .Unicode = False, _
				   .TypeRef = "SUB_SEQUENCE", _
				   .AccessModifier = AccessModifiers.Public, _
				   .MinValue = -999, _
				   .MaxValue = 999 _
				   }
		' Marks the key column read-only on update, so an existing row's SubCustomerId cannot be
		' changed through an update.
		pi.IsReadOnly.OnUpdate = True
		schema.Add(pi)
		pi = Nothing
		
		' OrganizationId and OrganizationUnitId are key parts 3 and 4. Both are required, both use
		' the ORG type reference, and both allow at most 8 characters.
		pi = New Milerel.API.Core.StringValuePropertyInfo With {.Name = "OrganizationId", _
				   .ColumnName = "ORG_ID", _
				   .Type = GetType(String), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Organization Id", _
				   .IsValueType = True, _
				   .IsRequired = True, _
				   .KeyPosition = 3, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "ORG", _
				   .AccessModifier = AccessModifiers.Public, _
				   .MinLength = 0, _
				   .MaxLength = 8 _
				   }
		schema.Add(pi)
		pi = Nothing
		
		pi = New Milerel.API.Core.StringValuePropertyInfo With {.Name = "OrganizationUnitId", _
				   .ColumnName = "ORG_UNIT_ID", _
				   .Type = GetType(String), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Organization Unit Id", _
				   .IsValueType = True, _
				   .IsRequired = True, _
				   .KeyPosition = 4, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "ORG", _
				   .AccessModifier = AccessModifiers.Public, _
				   .MinLength = 0, _
				   .MaxLength = 8 _
				   }
		schema.Add(pi)
		pi = Nothing
		
		' MasterCustomerId is the first key part. Its maximum length is not fixed: it is read each
		' time the schema is built from the cached application parameter CUS / CUSTOMER_ID_LENGTH,
		' using a new BusinessContext.
		pi = New Milerel.API.Core.StringValuePropertyInfo With {.Name = "MasterCustomerId", _
				   .ColumnName = "MASTER_CUSTOMER_ID", _
				   .Type = GetType(String), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Master Customer Id", _
				   .IsValueType = True, _
				   .IsRequired = True, _
				   .KeyPosition = 1, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "CUSTOMER_ID", _
				   .AccessModifier = AccessModifiers.Public, _
				   .MinLength = 0, _
				   .MaxLength = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue	_
				   }
		schema.Add(pi)
		pi = Nothing
		
		' ActiveFlag has no IsRequired setting and no default value, unlike most columns here.
		pi = New Milerel.API.Core.BooleanValuePropertyInfo With {.Name = "ActiveFlag", _
				   .ColumnName = "ACTIVE_FLAG", _
				   .Type = GetType(Boolean), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Active", _
				   .IsValueType = True, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "YES_NO", _
				   .AccessModifier = AccessModifiers.Public _
				   }
		schema.Add(pi)
		pi = Nothing
		
		' AlertMessage is required and limited to 100 characters.
		pi = New Milerel.API.Core.StringValuePropertyInfo With {.Name = "AlertMessage", _
				   .ColumnName = "ALERT_MESSAGE", _
				   .Type = GetType(String), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Alert Message", _
				   .IsValueType = True, _
				   .IsRequired = True, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "COMMENTS_SHORT", _
				   .AccessModifier = AccessModifiers.Public, _
				   .MinLength = 0, _
				   .MaxLength = 100 _
				   }
		schema.Add(pi)
		pi = Nothing
		
		pi = New Milerel.API.Core.StringValuePropertyInfo With {.Name = "AddedBy", _
				   .ColumnName = "ADDOPER", _
				   .Type = GetType(String), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Added By", _
				   .IsValueType = True, _
				   .IsRequired = True, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "USER_ID", _
				   .AccessModifier = AccessModifiers.Public, _
				   .MinLength = 0, _
				   .MaxLength = 20 _
				   }
		schema.Add(pi)
		pi = Nothing
		
		' AddedOn defaults to App.ServerDateTime, read at the moment this schema is built.
		pi = New Milerel.API.Core.DateValuePropertyInfo With {.Name = "AddedOn", _
				   .ColumnName = "ADDDATE", _
				   .Type = GetType(Date), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Added On", _
				   .IsValueType = True, _
				   .IsRequired = True, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "datetime", _
				   .AccessModifier = AccessModifiers.Public, _
				   .DefaultValue = [Global].App.ServerDateTime _
				   }
		schema.Add(pi)
		pi = Nothing
		
		' ChangedBy and ChangedOn, unlike AddedBy and AddedOn, are not marked required and have no
		' default.
		pi = New Milerel.API.Core.StringValuePropertyInfo With {.Name = "ChangedBy", _
				   .ColumnName = "MODOPER", _
				   .Type = GetType(String), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Changed By", _
				   .IsValueType = True, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "USER_ID", _
				   .AccessModifier = AccessModifiers.Public, _
				   .MinLength = 0, _
				   .MaxLength = 20 _
				   }
		schema.Add(pi)
		pi = Nothing
		
		pi = New Milerel.API.Core.DateValuePropertyInfo With {.Name = "ChangedOn", _
				   .ColumnName = "MODDATE", _
				   .Type = GetType(Date), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Changed On", _
				   .IsValueType = True, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "datetime", _
				   .AccessModifier = AccessModifiers.Public _
				   }
		schema.Add(pi)
		pi = Nothing
		
		' ConcurrencyId is required, defaults to 0 and is bounded to twelve digits either side of
		' zero (±999,999,999,999).
		pi = New Milerel.API.Core.LongValuePropertyInfo With {.Name = "ConcurrencyId", _
				   .ColumnName = "CONCURRENCY_ID", _
				   .Type = GetType(Long), _
				   .PropertyType = PropertyTypeEnum.Value, _
				   .Caption = "Concurrency Id", _
				   .IsValueType = True, _
				   .IsRequired = True, _
				   .IsNumberGeneratedUpfront = False, _
				   .Unicode = False, _
				   .TypeRef = "CONCURRENCY_ID", _
				   .AccessModifier = AccessModifiers.Public, _
				   .DefaultValue = 0, _
				   .MinValue = -999999999999, _
				   .MaxValue = 999999999999 _
				   }
		schema.Add(pi)
		pi = Nothing
		


		#End Region
		
        ' The finished schema is registered only after every property has been added.
        Me.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")		
    End Sub	
#End Region

    ''' <summary>
    ''' Resolves the concrete API type for CustomerAlert and looks for a public static
    ''' PropertyDescriptors method on it, including inherited ones through FlattenHierarchy. If one
    ''' exists, it is invoked with no target and no arguments. Otherwise the standard
    ''' TypeDescriptor.GetProperties result for that type is returned.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerAlert))
        Dim descriptorsMethod As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If descriptorsMethod Is Nothing Then
            Return TypeDescriptor.GetProperties(apiType)
        Else
            Return DirectCast(descriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function
    
End Class
End Namespace

#Region " Imports "
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.API.Core
#End Region

Namespace CustomerInfo
	
''' <summary>
''' Represents a collection of CompanyCustomer objects.
''' </summary>
<Serializable(), Description("CompanyCustomers"), Bindable(True), ComponentModel.ListBindable(True)> Public Class CompanyCustomers
    Inherits Milerel.API.Generated.CustomerInfo.Customers

    Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
    
    ' Default constructor for CompanyCustomers
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Constructor for the CompanyCustomers object specifying the Service Parameters to be used when retrieving data from TIM.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub
	
	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	''' <summary>
	''' This constructor lets the Serializable collection be rebuilt from serialized data.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub	
	
	Protected Overrides Sub InitializeClass()
	 _logger.Debug("Entering InitializeClass()")
		' A name given to New(Name, ParentObject) is kept. Only an empty name gets the default.
		If Me.Name.Length = 0 Then
			Me.Name = "CompanyCustomers"
		End If
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo	
		
		_List = GetType(CompanyCustomers)
		' _ListType and _ItemType hold the types that App maps to the declared list and item
		' types.
		_ListType = App.GetAPITypeForInterface(_List)
		_Item = GetType(CompanyCustomer)
		_ItemType = App.GetAPITypeForInterface(_Item)

	 _logger.Debug("Exiting InitializeClass()")
	End Sub	
	
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CompanyCustomer
		Get
			' Any index outside 0 to Count - 1 returns Nothing instead of throwing, so both -1 and
			' Count give Nothing.
			If nIndex >= 0 And nIndex < Me.Count Then
				Return MyBase.Item(nIndex)
			Else
				Return Nothing
			End If
		End Get
	End Property	
	#Region "New ListClass Functions"
	''' <summary>
	''' Searches for an element that matches the conditions defined by the .NET Framework Predicate delegate.
	''' </summary>
	''' <param name="Match">The delegate that defines the conditions of the Person.</param>
	''' <returns>A CompanyCustomer object that matches the conditions defined by the .NET Framework Predicate delegate, if found; otherwise, Nothing.</returns>
	   Public Shadows Function Find(ByVal Match As System.Predicate(Of CompanyCustomer)) As CompanyCustomer
		 
		 _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CompanyCustomer))")
		 If Match Is Nothing Then
			   Throw New ArgumentNullException("Match")
		   End If
		   ' The search runs over the collection that Expand() returns, so each call goes through
		   ' the base Expand rather than only the items already in this instance.
		   Dim coll As CompanyCustomers = Expand()
		   ' FirstOrDefault gives Nothing when no item matches.
		   Return coll.Select(Function(obj) CType(obj, CompanyCustomer)).Where(Function(obj) Match(CType(obj, CompanyCustomer))).FirstOrDefault
	End Function
   
   
   ''' <summary>
	''' Searches for elements that the conditions defined by the .NET Framework Predicate delegate.
	''' </summary>
	''' <param name="Match">The delegate that defines the conditions of the Person.</param>
	''' <returns>A list of CompanyCustomer objects that match the conditions defined by the .NET Framework Predicate delegate, if found; otherwise, Nothing.</returns>
	   Public Shadows Function FindAll(ByVal Match As System.Predicate(Of CompanyCustomer)) As List(Of CompanyCustomer)
		 
		 _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CompanyCustomer))")
		 If Match Is Nothing Then
			   Throw New ArgumentNullException("Match")
		   End If
		   Dim coll As CompanyCustomers = Expand()
		   ' ToList gives an empty list, not Nothing, when no item matches.
		   Return coll.Select(Function(obj) CType(obj, CompanyCustomer)).Where(Function(obj) Match(CType(obj, CompanyCustomer))).ToList
	End Function
	#End Region
	#Region " Expand "
	
	'''<summary>
	''' Calling this method will Retrieve the current collection of CompanyCustomer objects.
	''' Calling Expand() with no parameters indicates that the CompanyCustomer object properties.
	''' 
	''' Please refer to Expand(newFilter) method for the ability to specify additional CompanyCustomer objects to be returned based a filter condition.
	'''</summary>
	Public Shadows Function Expand() As CompanyCustomers
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return DirectCast(MyBase.Expand(),CompanyCustomers)
	End Function
	
	'''<summary>
	''' Calling this method will Retrieve the current collection of CompanyCustomer objects
	''' that match the expand filter criteria specified.
	'''</summary>
	'''<param name="newFilter">The Expand filter to execute.</param>
	Public Shadows Function Expand(ByVal newFilter As Filter) As CompanyCustomers
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter),CompanyCustomers)
	End Function	
	
	'''<summary>
	''' Calling this method will Retrieve the current collection of CompanyCustomer objects
	''' that match the expand filter criteria specified.
	'''</summary>
	'''<param name="newFilter">The Expand filter to execute.</param>
	'''<param name="append">Indicates if the new filter is append (True) or replace (False) to the CompanyCustomers objects current filter collection.</param>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append as Boolean) As CompanyCustomers
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return DirectCast(MyBase.Expand(newFilter, append),CompanyCustomers)
	End Function	
	  
	#End Region
 
	#Region " TIMMI Interfaces - Fill and Get "
	''' <summary>
	''' Represents the CompanyCustomers.Fill() method from TIM.
	''' </summary>
	'''<param name="MasterCustomerId">Identifier of a Customer's master record. The master record includes those fields email alias, and address.  These fields will not be replicated for CompanyCustomers beloning 
	'''to the same master record.</param>
	'''<param name="SubCustomerId">Identifier of a sub record. The sub record contains those fields which will are replicated for CompanyCustomers according to the system setup.  The sub record contains the entity fields.</param>
	'''  <export>CompanyCustomer</export>  
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
		 
		 _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
		 ' The filter is reset first so that conditions from an earlier Fill or Expand are not
		 ' combined with this customer's keys.
		 Me.Filter.Reset
		 Me.Filter.Add("MasterCustomerId", MasterCustomerId)
		 ' The filter takes text, so a sub customer number of 0 is added as "0".
		 Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
		 Me.Fill
	End Sub
	
	Public Overridable Shadows Function Add(ByVal Item As CompanyCustomer) As Integer
		 _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CompanyCustomer)")
		 MyBase.Add(DirectCast(Item, Customer))
		 ' The result is the last position after the add. With 3 items before the call, it returns
		 ' 3.
		 Return Me.Count - 1
	End Function
	
	Public Overridable Shadows Function Add() As CompanyCustomer
		 _logger.Debug(Me.BusinessContext, "Executing Add()")
		 Return DirectCast(MyBase.Add(), CompanyCustomer)
	End Function
	
	Public Overridable Shadows Sub Remove(ByVal Item As CompanyCustomer)
		 _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CompanyCustomer)")
		 MyBase.Remove(Item)
	End Sub	
	#End Region
		
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
	 
	  _logger.Debug("Entering InitializeSchema")
	  ' The base schema always gets the full name of _List, which is set in InitializeClass, and
	  ' the caption "CompanyCustomers", whatever arguments are passed.
	  MyBase.InitializeSchema(_List.FullName, "CompanyCustomers")
		Dim newProperty as PropertyInfo
		
		newProperty = new BooleanValuePropertyInfo
		With DirectCast(newProperty, BooleanValuePropertyInfo)
			.[Name] = "AdvertisingAgencyFlag"
			.ColumnName = "ADVERTISING_AGENCY_FLAG"
			.Type = GetType(System.Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Is an Agency"
			.IsValueType = True
			.IsAvailableforAdvancedSearch = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' A new record starts as not an agency.
			DirectCast(newProperty, BooleanValuePropertyInfo).DefaultValue = False
		End With
		Me.Schema.Add(newProperty)
		
		newProperty = new CodePropertyInfo
		With DirectCast(newProperty, CodePropertyInfo)
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			
			.[Name] = "RevenueRangeCode"
			.ColumnName = "REVENUE_RANGE_CODE"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Revenue Range"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' The code lookup is limited to subsystem CUS and type REVENUE_RANGE. The staff range
			' below uses the same subsystem with type STAFF_RANGE.
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
			.Parameters.Add(New CodeParameter("Type", "REVENUE_RANGE", False))
		End With
		Me.Schema.Add(newProperty)
		
		newProperty = new CodePropertyInfo
		With DirectCast(newProperty, CodePropertyInfo)
			.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			
			.[Name] = "StaffRangeCode"
			.ColumnName = "STAFF_RANGE_CODE"
			.Type = GetType(System.String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
			.Caption = "Staff Range"
			.IsValueType = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
			.Parameters.Add(New CodeParameter("Type", "STAFF_RANGE", False))
		End With
		Me.Schema.Add(newProperty)
		
		newProperty = new ListPropertyInfo
		With DirectCast(newProperty, ListPropertyInfo)
			.[Name] = "DRATATIXCusDemographics"
			.Type = GetType(Milerel.API.Generated.CommunityInfo.DRATATIXCustomerDemographic)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.IsValueType = False
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			DirectCast(newProperty, ListPropertyInfo).Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CommunityInfo.DRATATIXCustomerDemographics)
			' MinOccurs 0 and MaxOccurs 1 allow at most one demographic record per customer, and
			' none is required.
			DirectCast(newProperty, ListPropertyInfo).Relationship.MinOccurs = 0
			DirectCast(newProperty, ListPropertyInfo).Relationship.MaxOccurs = 1 
			DirectCast(newProperty, ListPropertyInfo).Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading 
			' The link needs both key pairs. Matching on MasterCustomerId alone could tie in
			' records that belong to other sub customers of the same master.
			DirectCast(newProperty, ListPropertyInfo).Relationship.Add(new RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			DirectCast(newProperty, ListPropertyInfo).Relationship.Add(new RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
		End With
		Me.Schema.Add(newProperty)		

	  _logger.Debug("Exiting InitializeSchema")
    End Sub
	
	Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
		
		' Descriptors are read from the type that App maps to CompanyCustomer, not from the
		' declared type.
		Dim objType As Type = App.GetAPITypeForInterface(GetType(CompanyCustomer))
        ' FlattenHierarchy lets a public static PropertyDescriptors inherited from a base class be
        ' found.
        Dim mi As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        Dim pdc As PropertyDescriptorCollection
        ' If no such method exists, the standard TypeDescriptor properties of that type are used
        ' instead.
        If mi Is Nothing Then
            pdc = System.ComponentModel.TypeDescriptor.GetProperties(objType)
        Else
            ' The method is static, so it is invoked with no target and no arguments.
            pdc = DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
		
		Return pdc
	End Function	
	
	
End Class


End Namespace

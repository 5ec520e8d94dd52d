' Defines a typed, serializable collection of ExhibitionProductLocation business objects stored in
' the XBT_PRODUCT_LOCATION table, built on BusinessObjectCollection. InitializeClass records the
' list and item interface types and resolves their concrete types through App, and
' InitializeSchema describes the columns, keys and related collections that the base class works
' from. Find and FindAll call Expand() first and then test the predicate against each element of
' the returned collection. Fill(ProductId, Location) replaces the shared Filter with the two key
' columns before calling the base Fill. The remaining Add, Remove and Expand members forward to
' the base class and cast its results to this item or collection type.
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Namespace ExhibitionInfo

<Serializable(),
System.ComponentModel.DescriptionAttribute("ExhibitionProductLocations"),
System.ComponentModel.Bindable(True),
System.ComponentModel.ListBindable(True)>
Public Class ExhibitionProductLocations
    Inherits Milerel.API.Core.BusinessObjectCollection


	''' <summary>
	''' One logger is shared by all instances; every member below writes Debug-level entry or
	''' execution traces to it.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit straight to the base collection.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Lets a parent business object own this collection under the given name; InitializeClass
    ''' keeps that name because it is not empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor; the Serializable attribute needs it so a serialized collection
    ''' can be rebuilt through the base class.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")

        ' Sets the default name only when none was given, so a name passed to the (Name,
        ' ParentObject) constructor is not overwritten.
        If Me.Name.Length = 0 Then
            Me.Name = "ExhibitionProductLocations"
        End If
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ExhibitionInfo
        ' _List and _Item hold the interface types, while _ListType and _ItemType hold whatever
        ' concrete types App maps them to. InitializeSchema falls back to _List.FullName for the
        ' schema name, so _List must be set by the time that runs.
        Me._List = GetType(ExhibitionProductLocations)
        Me._ListType = App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(ExhibitionProductLocation)
        Me._ItemType = App.GetAPITypeForInterface(Me._Item)

		_logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Index values outside the collection return Nothing instead of throwing; with Count = 3, both
    ''' nIndex = 3 and nIndex = -1 give Nothing. The non-short-circuit And is harmless because
    ''' neither test can fail.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ExhibitionProductLocation
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), ExhibitionProductLocation)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Overloads Function Find(Match As Predicate(Of ExhibitionProductLocation)) As ExhibitionProductLocation
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ExhibitionProductLocation))")
		
	' The argument is checked before Expand runs, so a null predicate fails at once without doing
	' any of that work.
	If match is Nothing then
			throw new ArgumentNullException("Match")
		end if
	
		' DirectCast on each element means any element that is not an ExhibitionProductLocation
		' raises InvalidCastException. FirstOrDefault stops at the first match in collection order
		' and returns Nothing when nothing matches.
		Dim tmp as ExhibitionProductLocations = Expand()
		return tmp.Select(Function(obj) DirectCast(obj,ExhibitionProductLocation)).Where(Function(obj) match(obj)).FirstOrDefault
    End Function

    Overloads Function FindAll(Match As Predicate(Of ExhibitionProductLocation)) As List(Of ExhibitionProductLocation)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ExhibitionProductLocation))")
		
		if match is Nothing then
			throw new ArgumentNullException("Match")
		end if
		
        Dim tmp as ExhibitionProductLocations = Expand()
		' ToList builds a new list, so callers get an empty list rather than Nothing when nothing
		' matches, and changes to the list do not touch the collection.
		Return tmp.Select(Function(obj) DirectCast(obj,ExhibitionProductLocation)).where(Function(obj) match(obj)).ToList
    End Function

	''' <summary>
	''' Expands the collection of ExhibitionProductLocation's filter.
	''' </summary>
    Overloads Function Expand() As ExhibitionProductLocations
        _logger.Debug(BusinessContext, "Executing Expand()")		

        ' The DirectCast requires the base Expand to return an ExhibitionProductLocations; any
        ' other type raises InvalidCastException.
        Return DirectCast(MyBase.Expand(), ExhibitionProductLocations)
    End Function

    Overloads Function Expand(ByVal newFilter As Filter) As ExhibitionProductLocations
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		
        ' Same cast as the parameterless overload, with the given filter passed on to the base
        ' Expand.
        Return DirectCast(MyBase.Expand(newFilter), ExhibitionProductLocations)
    End Function

    Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ExhibitionProductLocations
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		
        ' The append flag is passed through unchanged; this overload only adds the cast to this
        ' collection type.
        Return DirectCast(MyBase.Expand(newFilter, append), ExhibitionProductLocations)
    End Function

	
	''' <summary>
	''' Populates the ExhibitionProductLocations collection using the specified filter.
	''' </summary> 	
	Overridable Overloads Sub Fill(ByVal ProductId As Long,ByVal Location As String)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal Location As String)")
		
		' Reset clears any earlier conditions on the shared Filter, so the two key values below
		' are the only ones applied to this Fill.
		Filter.Reset
		' ProductId and Location match key positions 1 and 2 in the schema, so the fill is driven
		' by the table's composite key.
		Filter.Add("ProductId", ProductId)
		Filter.Add("Location", Location)
		Fill()
	End Sub


	''' <summary>
	''' Add a ExhibitionProductLocation to the collection.
	''' </summary> 
	Overridable Overloads Function Add(Item As ExhibitionProductLocation) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ExhibitionInfo.ExhibitionProductLocation)")

		MyBase.Add(Item)
        ' The returned index assumes the base Add appends at the end; adding to a collection of 2
        ' items returns 2.
        Return Me.Count - 1 ' return index of the added object
    End Function

	''' <summary>
	''' Create a new ExhibitionProductLocation (adds it to the collection also).
	''' </summary> 
    Overridable Overloads Function Add() As ExhibitionProductLocation
        _logger.Debug(BusinessContext, "Executing Add()")    
	
		' The base Add creates the new item and adds it, and the result is cast to the typed item.
		Return DirectCast(MyBase.Add(), ExhibitionProductLocation)		
    End Function

	''' <summary>
	''' Remove a ExhibitionProductLocation from the collection.
	''' </summary> 
	Overridable Overloads Sub Remove(Item As ExhibitionProductLocation)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ExhibitionInfo.ExhibitionProductLocation)")
	
		MyBase.Remove(Item)
	End Sub


    ''' <summary>
    ''' Non-empty arguments override the schema name and item caption; Nothing or "" falls back to
    ''' the list type's full name and the fixed caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
		
        Dim newSchema As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            newSchema.Name = strFullName
        Else
            newSchema.Name = Me._List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            newSchema.ItemCaption = strItemCaption
        Else
            newSchema.ItemCaption = "Exhibition Product Location"
        End If
        ' Binds the schema to the XBT_PRODUCT_LOCATION table; the properties below map to its
        ' columns through ColumnName.
        newSchema.TableName = "XBT_PRODUCT_LOCATION"
        newSchema.UsePrimarySearchGroup = True
        newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        
		' The four audit columns follow. AddedBy is required while ChangedBy is not, and both user
		' columns are capped at 20 characters.
		Dim propAddedBy As New StringValuePropertyInfo
		With propAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added by"
			.IsValueType = True
			
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
		End With
		newSchema.Add(propAddedBy)
		
		Dim propAddedOn As New DateValuePropertyInfo
		With propAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Added on"
			.IsValueType = True
			
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		newSchema.Add(propAddedOn)
		
		Dim propChangedBy As New StringValuePropertyInfo
		With propChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified by"
			.IsValueType = True
			
			
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
		End With
		newSchema.Add(propChangedBy)
		
		Dim propChangedOn As New DateValuePropertyInfo
		With propChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(DateTime)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Modified on"
			.IsValueType = True
			
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		newSchema.Add(propChangedOn)
		
		' ConcurrencyId accepts 0 through 999999999999, the same range as ProductId.
		Dim propConcurrencyId As New LongValuePropertyInfo
		With propConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Concurrency ID"
			.IsValueType = True
			
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
		End With
		newSchema.Add(propConcurrencyId)
		
		Dim propFacilityMasterCustomer As New StringValuePropertyInfo
		With propFacilityMasterCustomer
			.Name = "FacilityMasterCustomer"
			.ColumnName = "FACILITY_MAST_CUST"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Primary Facility ID"
			.IsValueType = True
			
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "CUSTOMER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The length limit comes from the cached CUS / CUSTOMER_ID_LENGTH application
				' parameter, read with a new BusinessContext when the schema is built; CInt throws
				' if that value is not numeric.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
		End With
		newSchema.Add(propFacilityMasterCustomer)
		
		' FacilitySubCustomer defaults to 0 and is limited to -999 through 999.
		Dim propFacilitySubCustomer As New IntegerValuePropertyInfo
		With propFacilitySubCustomer
			.Name = "FacilitySubCustomer"
			.ColumnName = "FACILITY_SUB_CUST"
			.Type = GetType(Integer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Sub ID"
			.IsValueType = True
			
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.DefaultValue = 0
				.MinValue = -999
				.MaxValue = 999
		End With
		newSchema.Add(propFacilitySubCustomer)
		
		Dim propLocation As New StringValuePropertyInfo
		With propLocation
			.Name = "Location"
			.ColumnName = "LOCATION"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Location"
			.IsValueType = True
			
			.IsRequired = True
			' Location is the second key part, so it is read-only on update; a saved row keeps its
			' location, and a different location means a different row.
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "varchar"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
		End With
		newSchema.Add(propLocation)
		
		' ProductId is the first key part and is required, so ProductId plus Location identify a
		' row.
		Dim propProductId As New LongValuePropertyInfo
		With propProductId
			.Name = "ProductId"
			.ColumnName = "PRODUCT_ID"
			.Type = GetType(Long)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Product ID"
			.IsValueType = True
			
			.IsRequired = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
		    .Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
		End With
		newSchema.Add(propProductId)
		
		' FacilityName and IsBoothHistoryExisting set no ColumnName or TypeRef, unlike the table
		' columns above.
		Dim propFacilityName As New StringValuePropertyInfo
		With propFacilityName
			.Name = "FacilityName"
			.Type = GetType(String)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Facility Name"
			.IsValueType = True
			
			
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		newSchema.Add(propFacilityName)
		
		Dim propIsBoothHistoryExisting As New BooleanValuePropertyInfo
		With propIsBoothHistoryExisting
			.Name = "IsBoothHistoryExisting"
			.Type = GetType(Boolean)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
			.Caption = "Is Booth History Existing"
			.IsValueType = True
			
			
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		End With
		newSchema.Add(propIsBoothHistoryExisting)
		
		' BoothRequests links to ExhibitionBoothRequests one-to-many by the same composite key.
		' Both pairs use Copy propagation, so ProductId and Location flow between parent and
		' child; MinOccurs and MaxOccurs are both 0, as for Booths.
		Dim propBoothRequests As New ListPropertyInfo
		With propBoothRequests
			.Name = "BoothRequests"
			.Type = GetType(ExhibitionBoothRequests)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Booth Requests"
			.IsValueType = False
			
			
		    
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(ExhibitionBoothRequests)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 0
			.Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
				.Relationship.Add(New RelationshipPair("ProductId","ProductId", True, ValuePropogationFlags.Copy))
			
				.Relationship.Add(New RelationshipPair("Location","Location", True, ValuePropogationFlags.Copy))
			
		End With
		newSchema.Add(propBoothRequests)
		
		' Booths uses the same ProductId and Location link as BoothRequests, pointing at
		' ExhibitionProductBooths.
		Dim propBooths As New ListPropertyInfo
		With propBooths
			.Name = "Booths"
			.Type = GetType(ExhibitionProductBooths)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Booths"
			.IsValueType = False
			
			
		    
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(ExhibitionProductBooths)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 0
			.Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
				.Relationship.Add(New RelationshipPair("ProductId","ProductId", True, ValuePropogationFlags.Copy))
			
				.Relationship.Add(New RelationshipPair("Location","Location", True, ValuePropogationFlags.Copy))
			
		End With
		newSchema.Add(propBooths)
		
		' CustomerInfo is one-to-one with at most one Customer. It maps FacilityMasterCustomer to
		' MasterCustomerId and FacilitySubCustomer to SubCustomerId, and its target collection
		' interface is Customers while Type is the single Customer.
		Dim propCustomerInfo As New ListPropertyInfo
		With propCustomerInfo
			.Name = "CustomerInfo"
			.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Customer Info"
			.IsValueType = False
			
			
		    
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
				.Relationship.Add(New RelationshipPair("FacilityMasterCustomer","MasterCustomerId", True, ValuePropogationFlags.Copy))
				.Relationship.Add(New RelationshipPair("FacilitySubCustomer","SubCustomerId", True, ValuePropogationFlags.Copy))

		End With
		newSchema.Add(propCustomerInfo)
		
		' ProductInfo joins on ProductId alone, unlike the child lists that also need Location,
		' and allows at most one Product.
		Dim propProductInfo As New ListPropertyInfo
		With propProductInfo
			.Name = "ProductInfo"
			.Type = GetType(Milerel.API.Generated.ProductInfo.Product)
			.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
			.Caption = "Product Info"
			.IsValueType = False
			
			
		    
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
				.Relationship.Add(New RelationshipPair("ProductId","ProductId", True, ValuePropogationFlags.Copy))

		End With
		newSchema.Add(propProductInfo)
		
		' The schema is added to Schemas only after all of its properties are in place.
		Me.Schemas.Add(newSchema)

		_logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the concrete item type through App, then looks for a public static
    ''' PropertyDescriptors method, including inherited ones through FlattenHierarchy. If it finds
    ''' one, it invokes it with no target and no arguments; otherwise it falls back to
    ''' TypeDescriptor.GetProperties for that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim t As System.Type = App.GetAPITypeForInterface(GetType(ExhibitionProductLocation))
		Dim method as System.Reflection.MethodInfo  = t.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
		if method Is Nothing then
			Return System.ComponentModel.TypeDescriptor.GetProperties(t)
		else
			Dim oReturn as Object = method.Invoke(nothing,nothing)
			Return DirectCast(oReturn, System.ComponentModel.PropertyDescriptorCollection)
		end if
    End Function

End Class

End Namespace

' A typed collection of OrderVATTaxMaster items that also builds the schema mapping their
' properties to columns of the ORD_VAT_TAX_MASTER table. InitializeClass sets the collection name,
' namespace, and the list and item types. InitializeSchema later reads _List from that state to
' name the schema. The list members wrap base collection calls: they log each call and cast the
' results to the item or collection type. Fill(id) replaces the shared Filter with a single key
' condition before loading. Find and FindAll search the result of Expand(). PropertyDescriptors
' defers to the item's API type.
Namespace OrderInfo
<Serializable>
<System.ComponentModel.Description("OrderVATTaxMasters")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class OrderVATTaxMasters
    Inherits Milerel.API.Core.BusinessObjectCollection 

    ''' <summary>
    ''' One logger is shared by all instances and is used to trace entry into each member.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger
    
    Public Sub New() 
        MyBase.New
    End Sub
    
	''' <summary>
	''' Passes the user, organization and organization unit ids unchanged to the base constructor.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    
	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
    
	''' <summary>
	''' Keeps a name that is already non-empty, so only an empty name gets the default.
	''' </summary>
	Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Name.Length = 0 Then Name = "OrderVATTaxMasters"
		MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
		' _List and _Item hold the declared types, and _ListType and _ItemType hold the API types
		' GetAPITypeForInterface maps them to. InitializeSchema falls back to _List.FullName, so
		' it needs _List set here.
		_List = GetType(Milerel.API.Generated.OrderInfo.OrderVATTaxMasters)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(Milerel.API.Generated.OrderInfo.OrderVATTaxMaster)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
		
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    
	#Region " List Members "
    
    ''' <summary>
    ''' Shadows the base indexer and returns Nothing instead of throwing when the index is out of
    ''' range. For example, with Count 3, both index 3 and index -1 give Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.OrderInfo.OrderVATTaxMaster
        Get
            If nIndex >= 0 And nIndex < MyBase.Count Then
                Return DirectCast(MyBase.Item(nIndex),Milerel.API.Generated.OrderInfo.OrderVATTaxMaster)
            Else
                Return Nothing
            End If
        End Get
    End Property
    
	''' <summary>
	''' A null predicate throws ArgumentNullException. Otherwise the method returns the first match
	''' in the order Expand() yields, or Nothing when no item matches.
	''' </summary>
	Public Shadows Function Find(ByVal Match As System.Predicate(Of Milerel.API.Generated.OrderInfo.OrderVATTaxMaster)) As Milerel.API.Generated.OrderInfo.OrderVATTaxMaster
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderVATTaxMaster))")
        If Not Match Is Nothing Then
            Return (From obj As OrderVATTaxMaster In Me.Expand() Where Match(obj)).FirstOrDefault
        Else
            Throw New System.ArgumentNullException("Match")
        End If
    End Function 
    
	''' <summary>
	''' Returns a new List that holds every match in order. The list is empty, not Nothing, when no
	''' item matches, and a null predicate throws ArgumentNullException.
	''' </summary>
	Public Shadows Function FindAll(ByVal Match As System.Predicate(Of Milerel.API.Generated.OrderInfo.OrderVATTaxMaster)) As System.Collections.Generic.List(Of Milerel.API.Generated.OrderInfo.OrderVATTaxMaster)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderVATTaxMaster))")
        If Not Match Is Nothing Then
            Return (From obj As OrderVATTaxMaster In Me.Expand() Where Match(obj)).ToList
        Else
            Throw New System.ArgumentNullException("Match")
        End If
    End Function 
	
    ''' <summary>
    ''' The three Expand overloads only log and cast. DirectCast throws InvalidCastException if the
    ''' base class returns something other than this collection type.
    ''' </summary>
    Public Shadows Function Expand() As OrderVATTaxMasters
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(),OrderVATTaxMasters)
    End Function
    
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As OrderVATTaxMasters
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter),OrderVATTaxMasters)
    End Function
    
    ''' <summary>
    ''' The append flag is passed through to the base class unchanged.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As OrderVATTaxMasters
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter,append),OrderVATTaxMasters)
    End Function
	
	''' <summary>
	''' Reset clears the shared Filter first, so earlier conditions do not combine with the key. The
	''' id is sent as text, for example 42 becomes "42", and the Filter still holds this condition
	''' after the call.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal OrderVATTaxMasterId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderVATTaxMasterId As Long)")
        Filter.Reset()
        Filter.Add("OrderVATTaxMasterId", CStr(OrderVATTaxMasterId))
        Fill()
    End Sub
	
	''' <summary>
	''' Returns Count - 1 after adding. For example, if Count rises from 4 to 5, the result is 4.
	''' This is the item's index only if the base class appends at the end.
	''' </summary>
	Public Overridable Function Add(ByVal Item As Milerel.API.Generated.OrderInfo.OrderVATTaxMaster) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderVATTaxMaster)")
        MyBase.Add(Item) 
        Return MyBase.Count - 1 
    End Function
    
	''' <summary>
	''' The base class creates the new item, and this overload casts it to the item type.
	''' </summary>
	Public Overridable Function Add() As OrderVATTaxMaster
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(),OrderVATTaxMaster)
    End Function
    
	Public Overridable Sub Remove(ByVal Item As Milerel.API.Generated.OrderInfo.OrderVATTaxMaster)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderVATTaxMaster)")
        MyBase.Remove(Item)
    End Sub
    
	#End Region
    
	''' <summary>
	''' A non-empty strFullName or strItemCaption overrides the schema name or caption. Nothing and
	''' "" both fall back to the defaults.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        
        Dim objSchema as New Milerel.API.Core.Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Order VAT Tax Master"
        End If
        ' Binds the schema to a table, not another kind of database object, and turns on the
        ' primary search group.
        objSchema.TableName = "ORD_VAT_TAX_MASTER"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
	
        ' Each block below follows the same pattern: create a property info, map the property Name
        ' to its ColumnName, set its type and rules, and add it to the schema.
        Dim addedByInfo As New Milerel.API.Core.StringValuePropertyInfo
        With addedByInfo
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            ' Of the two audit user fields, only AddedBy is required; ChangedBy, AddedOn and
            ' ChangedOn leave IsRequired unset.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' AddedBy and ChangedBy accept 0 to 20 characters, and the organization ids accept 0
            ' to 8.
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(addedByInfo)
        
		Dim addedOnInfo As New Milerel.API.Core.DateValuePropertyInfo
		With addedOnInfo
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(addedOnInfo)
        
		' ChangedBy and ChangedOn are mapped here even though no typed accessor for them appears
		' in this collection.
		Dim changedByInfo As New Milerel.API.Core.StringValuePropertyInfo
		With changedByInfo
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(changedByInfo)
        
		Dim changedOnInfo As New Milerel.API.Core.DateValuePropertyInfo
		With changedOnInfo
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(changedOnInfo)
        
		Dim companyNumberInfo As New Milerel.API.Core.StringValuePropertyInfo
		With companyNumberInfo
            .Name = "CompanyNumber"
            .ColumnName = "COMPANY_NUMBER"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Company"
            .IsValueType = True
            .IsRequired = True
            ' Company, Country, VAT category and the id are the only four properties here marked
            ' read-only on update.
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(companyNumberInfo)
        
		Dim concurrencyIdInfo As New Milerel.API.Core.LongValuePropertyInfo
		With concurrencyIdInfo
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
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Both long-valued properties share the range -999999999999 to 999999999999.
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(concurrencyIdInfo)
        
		Dim countryCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
		With countryCodeInfo
            .Name = "CountryCode"
            .ColumnName = "COUNTRY_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Country"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(countryCodeInfo)
        
		' This is the only property with a KeyPosition, so it alone forms the key. Fill(id)
		' filters on it by name.
		Dim orderVATTaxMasterIdInfo As New Milerel.API.Core.LongValuePropertyInfo
		With orderVATTaxMasterIdInfo
            .Name = "OrderVATTaxMasterId"
            .ColumnName = "ORD_VAT_TAX_MASTER_ID"
            .Type = GetType(System.Int64)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Order VAT Tax Master Id"
            ' Auto-numbered, but with IsNumberGeneratedUpfront set to False.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        objSchema.Add(orderVATTaxMasterIdInfo)
        
		Dim organizationIdInfo As New Milerel.API.Core.StringValuePropertyInfo
		With organizationIdInfo
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        objSchema.Add(organizationIdInfo)
        
		Dim organizationUnitIdInfo As New Milerel.API.Core.StringValuePropertyInfo
		With organizationUnitIdInfo
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        objSchema.Add(organizationUnitIdInfo)
        
		Dim vatCategoryCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
		With vatCategoryCodeInfo
            .Name = "VATCategoryCode"
            .ColumnName = "VAT_CATEGORY_CODE"
            .Type = GetType(System.String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "VAT Category"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(vatCategoryCodeInfo)
        
        ' The schema takes effect only once it is added to Schemas. Properties keep the order in
        ' which they were added above.
        Me.Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub	
	
	''' <summary>
	''' Looks for a public static PropertyDescriptors method on the item's API type, including
	''' inherited ones through FlattenHierarchy. If one exists, it is invoked with no arguments.
	''' Otherwise the method falls back to TypeDescriptor.GetProperties for that type.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection		
        Dim ty As System.Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderVATTaxMaster))
		Dim declaredMi as System.Reflection.MethodInfo = ty.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
		If declaredMi Is Nothing Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(ty)
		Else
			Return DirectCast(declaredMi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
    End Function
	
End Class


End Namespace

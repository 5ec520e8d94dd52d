' Holds a typed list of ProductDirectory business objects backed by the PRODUCT_DIRECTORY table,
' on top of BusinessObjectCollection. InitializeClass sets the collection name and the list and
' item types, and InitializeSchema uses the list type when it names the schema. That schema
' describes each column, its type, its limits and its lookup codes. Find, FindAll and the Expand
' overloads all return results through Expand, while Fill(id) rewrites the shared Filter and then
' calls the base Fill. Item, Add and Remove wrap the base members and cast to ProductDirectory,
' and PropertyDescriptors gives data binding the descriptors of the item type that Global.App
' returns.
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations

Namespace ProductInfo
#Region "Collection Class"

<Serializable(), System.ComponentModel.Description("ProductDirectories"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
Public Class ProductDirectories
	Inherits BusinessObjectCollection

	#Region "Class Variables"
    ''' <summary>
    ''' One shared logger serves every instance, and each member writes Debug entry traces to it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	#End Region

	#Region "Constructors"
    Public Sub New()
	    MyBase.New()
	End Sub
	
	Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

    ''' <summary>
	''' Constructor used to create sub-collections
	''' </summary>
    Public Sub New(Name As String, ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub
	
	''' <summary>
	''' A Serializable type rebuilds through this (info, context) signature when the base class
	''' handles its own serialization, so removing it can break deserialization.
	''' </summary>
	Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	#End Region

	#Region "Initialization"
    ''' <summary>
	''' Initialize core class metadata
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' A name already given, for example by the sub-collection constructor, is kept, and only
		' an empty name gets the default.
		If Name.Length = 0 Then
			Name = "ProductDirectories"
		End If
		MilerelNamespace = 21
		' _List and _Item hold the declared types, and _ListType and _ItemType hold whatever type
		' Global.App returns for each, which may be a different class from the declared one.
		_List = GetType(ProductDirectories)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ProductDirectory)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
	End Sub
	
	#End Region

	#Region "Default Item Property"
    ''' <summary>
    ''' Default Item accessor for ProductDirectories
    ''' </summary>
    ''' <param name="nIndex">Position of the item to retrieve.</param>
    Default Public Overloads ReadOnly Property Item(nIndex As Integer) As ProductDirectory
        Get
            ' An out-of-range index returns Nothing instead of throwing: with Count = 3, both
            ' index 3 and index -1 give Nothing.
            If (nIndex >= 0 And nIndex < Me.Count) Then
                ' DirectCast throws InvalidCastException if the stored item is not a
                ' ProductDirectory or a subclass of it.
                Return DirectCast(MyBase.Item(nIndex), ProductDirectory)
            End If
            Return Nothing
        End Get
    End Property
	#End Region

	#Region "Find and FindAll"
	''' <summary>
	''' Find a ProductDirectory based on a generic predicate
	''' </summary>
	''' <param name="Match">Method to determine if an item matches the Find criteria</param>
	''' <returns>First match based on parameters passed or Nothing (null) if no match is found</returns>
	Public Overloads Function Find(Match As Predicate(Of ProductDirectory)) As ProductDirectory
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductDirectory))")
        ' A null predicate is rejected before Expand runs, so an invalid call starts no load work.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Each expanded item is cast to ProductDirectory and tested lazily, and FirstOrDefault
        ' stops at the first match or returns Nothing when nothing matches.
        Return Expand().Select(Function(obj As BusinessObject) CType(obj, ProductDirectory)).Where(Function(obj As ProductDirectory) Match(obj)).FirstOrDefault()
	End Function

    ''' <summary>
	''' Find all ProductDirectories based on a generic predicate
	''' </summary>
	''' <param name="Match">Method to determine if an item matches the FindAll criteria</param>
	''' <returns>List of all matches based on parameters passed or empty list if no match is found</returns>
	Public Overloads Function FindAll(Match As Predicate(Of ProductDirectory)) As System.Collections.Generic.List(Of ProductDirectory)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductDirectory))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' ToList runs the predicate over every expanded item and returns a new List. Adding to or
        ' removing from that list does not change this collection, and the list is empty when
        ' nothing matches.
        Return Expand().Select(Function(obj As BusinessObject) CType(obj, ProductDirectory)).Where(Function(obj As ProductDirectory) Match(obj)).ToList()
	End Function

    ''' <summary>
    ''' Expand Method
    ''' </summary>
    Public Shadows Function Expand() As ProductDirectories
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' Shadows hides the base Expand so callers get a typed collection, and the CType fails if
        ' the base returns any other collection type.
        Return CType(MyBase.Expand(), ProductDirectories)
    End Function

    ''' <summary>
    ''' Expand with Filter method
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter) As ProductDirectories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        ' Behaves like the typed Expand() but passes newFilter to the base, and the result is cast
        ' back to ProductDirectories in the same way.
        Return CType(MyBase.Expand(newFilter), ProductDirectories)
    End Function

    ''' <summary>
    ''' Expand with Filter method
    ''' </summary>
    ''' <param name="append">Appends new filter value to existing Business Context filter.  If false, filter is overwritten by newFilter</param>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ProductDirectories
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed to the base unchanged, and the same typed cast applies.
        Return CType(MyBase.Expand(newFilter, append), ProductDirectories)
    End Function
    ''' <summary>
    ''' Loads the one row whose key matches ProductDirectoryId by rebuilding the collection's own
    ''' Filter and then calling the parameterless Fill.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ProductDirectoryId As Long)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductDirectoryId As Long)")
        ' Reset comes first so criteria left over from an earlier Fill or Expand cannot narrow
        ' this lookup. The key is then added as text, so 42 becomes "42".
        Filter.Reset()
        Filter.Add("ProductDirectoryId", CType(ProductDirectoryId, String))
        Fill()
    End Sub
	#End Region

	#Region "Add Method"
	''' <summary>
	''' Adds a ProductDirectory item to the collection
	''' </summary>
	''' <param name="Item">ProductDirectory to be added to the collection</param>
	''' <returns>Integer index of new item in the collection</returns>
        Public Overridable Shadows Function Add(Item As ProductDirectory) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductDirectory)")
            MyBase.Add(CType(Item, BusinessObject))
            ' The new index is taken as the last position: with two items already present, the
            ' added item reports index 2.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Adds a new ProductDirectory item to the collection
        ''' </summary>
        ''' <returns>Reference to created item</returns>
        Public Overridable Shadows Function Add() As ProductDirectory
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item, and DirectCast throws if that object is not a
            ' ProductDirectory.
            Return DirectCast(MyBase.Add(), ProductDirectory)
        End Function
	#End Region

	#Region "Remove Method"
	''' <summary>
	''' Removes the ProductDirectory item from the collection
	''' </summary>
	Public Overridable Overloads Sub Remove(Item As ProductDirectory)
		_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductDirectory)")
		' The item is passed straight to the base Remove, with no check on type or membership.
		MyBase.Remove(Item)
	End Sub
	#End Region

    #Region "Schema"
    ''' <summary>
    ''' Initialize collection schema.
    ''' </summary>
    Protected Overrides Sub InitializeSchema ( Optional strFullName As string = "" , Optional strItemCaption As string = "" )
        ' Builds one Schema in memory, adds a property entry for each column, and registers the
        ' schema in Schemas only at the end.
        _logger.Debug("Entering InitializeSchema")
        Dim s = New Schema

        ' Empty or Nothing arguments fall back to defaults. The fallback name reads _List, so
        ' InitializeClass must already have set it.
        If Not String.IsNullOrEmpty(strFullName) Then
            s.Name = strFullName 
        Else
            s.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            s.ItemCaption = strItemCaption
        Else
            s.ItemCaption = "Product Directory"
        End If

        ' The schema maps to the PRODUCT_DIRECTORY table itself, with DatabaseObjectType set to
        ' Table.
        s.TableName = "PRODUCT_DIRECTORY"
        s.UsePrimarySearchGroup = True
        s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' pi and pdv are reused for several columns. Each gets a New instance before its With
        ' block, so entries already added to s are never changed afterwards.
        Dim pi As StringValuePropertyInfo
        Dim pdv As DateValuePropertyInfo

        pi = New StringValuePropertyInfo
        With pi
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            ' AddedBy and AddedOn are required, while ChangedBy and ChangedOn further down are
            ' not.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public 
		    .MinLength = 0
            ' String columns here accept lengths from 0 to 8000 characters.
            .MaxLength = 8000
        End With
        s.Add(pi)
        
        pdv = New DateValuePropertyInfo
        With pdv
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public 
		    ' DateTime.Today is read once, when this method runs, so the default is the date the
		    ' schema was built and not the date a row is added.
		    .DefaultValue = DateTime.Today.Date 
        End With
        s.Add(pdv)
        
        pi = New StringValuePropertyInfo
        With pi
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public 
		    .MinLength = 0
            .MaxLength = 8000
        End With
        s.Add(pi)
        
        pdv = New DateValuePropertyInfo
        With pdv
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public 
        End With
        s.Add(pdv)
        
        Dim pddv As DecimalValuePropertyInfo
        pddv = New DecimalValuePropertyInfo
        With pddv
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = AccessModifiers.Public 
		    ' ConcurrencyId accepts decimals from -999999999999 to 999999999999; the D suffix
		    ' makes these Decimal literals.
		    .MinValue = -999999999999D
            .MaxValue = 999999999999D
        End With
        s.Add(pddv)
        
        pi = New StringValuePropertyInfo
        With pi
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public 
		    .MinLength = 0
            .MaxLength = 8000
        End With
        s.Add(pi)
        
        Dim pli As LongValuePropertyInfo
        pli = New LongValuePropertyInfo
        With pli
            .Name = "ProductDirectoryId"
            .ColumnName = "PRODUCT_DIRECTORY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Product Directory Id"
            ' ProductDirectoryId is the single key column (KeyPosition 1), its value is
            ' auto-numbered, and it is not generated upfront.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public 
		    ' These unsuffixed limits fit in a Long, giving the same ±999999999999 range as
		    ' ConcurrencyId.
		    .MinValue = -999999999999 
            .MaxValue = 999999999999 
        End With
        s.Add(pli)
        
        pi = New StringValuePropertyInfo
        With pi
            .Name = "SearchTerm1"
            .ColumnName = "SEARCH_TERM1"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Search Term1"
            .IsValueType = True
            ' SearchTerm1 is required and SearchTerm2 is optional. Both are offered for advanced
            ' search.
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public 
		    .MinLength = 0
            .MaxLength = 8000
        End With
        s.Add(pi)
        
        pi = New StringValuePropertyInfo
        With pi
            .Name = "SearchTerm2"
            .ColumnName = "SEARCH_TERM2"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Search Term2"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public 
		    .MinLength = 0
            .MaxLength = 8000
        End With
        s.Add(pi)
        
        Dim pci As CodePropertyInfo
        pci = New CodePropertyInfo
        With pci
            ' Values for this column are checked against the AppCodeLookup table, filtered by the
            ' Subsystem "APP" and Type "SEARCH_TERM_TYPE" parameters added below.
            .LookupType = LookupConfigType.Table
            .LookupName = "AppCodeLookup"
            .Name = "SearchTerm1typeCode"
            .ColumnName = "SEARCH_TERM1TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Search Term1type Code"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public 
            .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
            .Parameters.Add(New CodeParameter("Type", "SEARCH_TERM_TYPE", False))
		End With
        s.Add(pci)
        
        ' SearchTerm2typeCode uses the same lookup but leaves out IsRequired, matching the
        ' optional SearchTerm2.
        pci = New CodePropertyInfo
        With pci
            .LookupType = LookupConfigType.Table
            .LookupName = "AppCodeLookup"
            .Name = "SearchTerm2typeCode"
            .ColumnName = "SEARCH_TERM2TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Search Term2type Code"
            .IsValueType = True
            .IsAvailableforAdvancedSearch = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public 
            .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
            .Parameters.Add(New CodeParameter("Type", "SEARCH_TERM_TYPE", False))
		End With
        s.Add(pci)
        
        ' The schema is added only after all of its columns are in place, so Schemas never holds a
        ' half-built entry.
        Schemas.Add(s)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    
    #End Region

    #Region "PropertyDescriptor"
    ''' <summary>
    ''' Retrieves the Collection's PropertyDescriptorCollection
    ''' </summary>
    ''' <remarks>If a class specific PropertyDescriptor exists, the collection based on that type is retrieved.
    ''' Otherwise a new PropertyDescriptorCollection is created</remarks>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The item type comes from Global.App, not from ProductDirectory directly, so descriptors
        ' reflect whichever type it returns.
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(ProductDirectory))
        ' FlattenHierarchy lets GetMethod find a public shared PropertyDescriptors inherited from
        ' a base class, and GetMethod throws AmbiguousMatchException if more than one overload
        ' matches.
        Dim mi As MethodInfo = t.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then
            ' With no such method, TypeDescriptor builds the descriptor collection from the type's
            ' public properties.
            Return ComponentModel.TypeDescriptor.GetProperties(t)
        Else
            ' The method is invoked as shared with no arguments, so a version that takes
            ' parameters throws, and a return value of another type fails the CType.
            Return CType(mi.Invoke(Nothing,Nothing), ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
    #End Region

End Class

#End Region

End Namespace

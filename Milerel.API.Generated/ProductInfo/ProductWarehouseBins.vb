Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations

Imports Milerel.API.Core
Imports Milerel.Logging


Namespace ProductInfo
''' <summary>
''' Collection of ProductWarehouseBin records over the PRODUCT_WAREHOUSE_BIN table. The row key is
''' OrganizationId, OrganizationUnitId, WarehouseId and BinLocation, in that order.
''' </summary>
<Serializable()> _
<Description("ProductWarehouseBins")> _
<Bindable(true), ListBindable(true)> _
Public Class ProductWarehouseBins
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by every instance of this collection.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ' **************************************************************************
	' Constructor: 
	'
	' Parameters: 
	'	Implicit
	'
	' Remarks:  Typically, this constructor should not be used.
	'
	'**************************************************************************
    Public Sub New()
        MyBase.New()
    End Sub

    ' **************************************************************************
    ' Constructor: 
    '
    ' Parameters: 
    '	Implicit
    '
    ' Remarks:  Typically, this constructor should not be used.
    '
    '**************************************************************************
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    '**************************************************************************
	' Constructor: Use this constructor to create a new data collection of this
    ' type, associated with a particular parent instance of this type.
	'
	' Parameters:
	'	Name - The name of this ProductWarehouseBins instance.
	'	ParentObject - The parent object instance with which this collection is 
	'				associated.
	'
	' Remarks: This method creates a new ProductWarehouseBins instance and associates
	'	it with the referenced parent.
	'
	'**************************************************************************
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ' **************************************************************************
	' Constructor: 
	'
	' Parameters: 
	'	Implicit
	'
	' Remarks:  Typically, this constructor should not be used.  It is 
	'	only utilized in the context of remote method invocations.
	'
	'**************************************************************************
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Hands serialized state to the base class. Keep this signature so a serialized collection
        ' can be rebuilt.
        MyBase.New(info, context)
    End Sub


    ' **************************************************************************
	' Method: InitializeClass
	'
	' Parameters: none
	'
	' Remarks: This method assumes responsibility for initializing the class.  
	'	This includes assigning a name to this instance of ProductWarehouseBins
	'   if one wasn't initialized during construction.  In addition, the Type 
	'		and Item members must be defined in this method.
	'
	'**************************************************************************
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        'If no name, set a default name.  Most classes should provide
        'a name to simplify what gets passed into the context and less
        'likely to cause collisions
        If Me.Name.Length = 0 Then
            Me.Name = "ProductWarehouseBins"
        End If

        Me.MilerelNamespace = NamespaceEnum.ProductInfo

        'Initialize list and item names.  This allows the type name to change
        'without requiring functional code changes.
        _List = GetType(ProductWarehouseBins)
        ' _List must be set here before InitializeSchema runs, because the schema name falls back
        ' to _List.FullName.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ProductWarehouseBin)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ' **************************************************************************
    ' Property: Item
    '
    ' Type: ProductWarehouseBin
    '
    ' Parameters: 
    '	nIndex - The index of the item in the collection
    '
    ' Remarks: This method is exposed as the default property for the
    '	individual items in the collection.
    '
    '**************************************************************************
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ProductWarehouseBin
        Get
            ' An out-of-range index returns Nothing rather than throwing. Both -1 and Count give
            ' Nothing, so callers must check the result. Both sides of And are evaluated, which
            ' does no harm here.
            If nIndex >= 0 And Me.Count > nIndex Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ' **************************************************************************
	' Method: Find
	'
	' Parameters: 
	'	Match - The predicate which compares current list items to search criteria
	'
	' Returns:
	'	The matched item or Nothing if not found.
	'
	' Remarks:  
	'
	'**************************************************************************
    Public Shadows Function Find(ByVal Match As Predicate(Of ProductWarehouseBin)) As ProductWarehouseBin
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductWarehouseBin))")

        ' The null check runs before Expand, so a missing predicate fails without loading
        ' anything.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' The search runs over the result of Expand() rather than only the items already held, so
        ' every call expands first.
        Dim ResultList = Me.Expand()
        ' Returns the first match in collection order, or Nothing when none match. DirectCast
        ' throws if an expanded item is not a ProductWarehouseBin.
        Return ResultList.Select(Function(obj As BusinessObject) DirectCast(obj, ProductWarehouseBin)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ' **************************************************************************
	' Method: FindAll
	'
	' Parameters: 
	'	Match - The predicate which compares current list items to search criteria
	'
	' Returns:
	'	The list of matched items.
	'
	' Remarks:  
	'
	'**************************************************************************
    Public Shadows Function FindAll(ByVal Match As Predicate(Of ProductWarehouseBin)) As List(Of ProductWarehouseBin)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductWarehouseBin))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        Dim ResultList = Me.Expand()
        ' Returns an empty list, not Nothing, when nothing matches.
        Return ResultList.Select(Function(obj As BusinessObject) DirectCast(obj, ProductWarehouseBin)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ' **************************************************************************
	' Method: Expand
	'
	' Parameters: 
	'	none
	'
	' Returns:
	'	The expanded collection.
	'
	' Remarks:  
	'
	'**************************************************************************
    Public Shadows Function Expand() As ProductWarehouseBins
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return MyBase.Expand
    End Function

    ' **************************************************************************
	' Method: Expand
	'
	' Parameters: 
	'	newFilter
	'
	' Returns:
	'	The expanded collection.
	'
	' Remarks:  
	'
	'**************************************************************************
    Public Shadows Function Expand(ByVal newFilter As Filter) As ProductWarehouseBins
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ' **************************************************************************
	' Method: Expand
	'
	' Parameters: 
	'	newFilter
    ' append - Indicates whether or not to append new data to the collection or 
    '   create a new collection.  
	'
	' Returns:
	'	The expanded collection.
	'
	' Remarks:  
	'
	'**************************************************************************
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductWarehouseBins
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function


    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String,
                                          ByVal OrganizationUnitId As String,
                                          ByVal WarehouseId As String,
                                          ByVal BinLocation As String)

        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String," &
                                          "ByVal OrganizationUnitId As String," &
                                          "ByVal WarehouseId As String," &
                                          "ByVal BinLocation As String)")

        ' Reset first so criteria from an earlier Fill or from the caller do not combine with
        ' these four.
        Me.Filter.Reset()
        ' These are the four key columns, added in KeyPosition order 1 to 4. Values are passed
        ' through unchanged, including Nothing or empty strings.
        Me.Filter.Add("OrganizationId", OrganizationId)
        Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Me.Filter.Add("WarehouseId", WarehouseId)
        Me.Filter.Add("BinLocation", BinLocation)
        Me.Fill()
    End Sub

    ' **************************************************************************
	' Method: Add
	'
	' Returns: 
	'	The index of the added item.
	'
	' Remarks:  
	'
	'**************************************************************************
    Public Overridable Shadows Function Add(ByVal Item As ProductWarehouseBin) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductWarehouseBin)")
        MyBase.Add(Item)
        ' Assumes the base appends at the end. Adding to a collection of 3 items places the new
        ' one at index 3 and returns 3.
        Return MyBase.Count - 1
    End Function

    ' **************************************************************************
	' Method: Add
	'
	' Returns: 
	'	The new item.
	'
	' Remarks:  
	'
	'**************************************************************************
    Public Overridable Shadows Function Add() As ProductWarehouseBin
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base creates the new item and attaches it to this collection.
        Return MyBase.Add()
    End Function

    ' **************************************************************************
	' Method: Remove
	'
	' Returns: 
	'	Implicit
	'
	' Remarks: 
	'
	'**************************************************************************
    Public Overridable Shadows Sub Remove(ByVal Item As ProductWarehouseBin)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductWarehouseBin)")
        MyBase.Remove(Item)
    End Sub

    ' ********************************************
    '	Class Schema
    '		@MD.InterfaceName:  ProductWarehouseBin
    ' ********************************************
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "",
                                        Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim tmpS As Schema
        Dim tmpPV As ValuePropertyInfo
        tmpS = New Schema

        'Assign the Schema Name
        If Not String.IsNullOrEmpty(strFullName) Then
            tmpS.Name = strFullName
        Else
            ' Depends on _List having been set in InitializeClass.
            tmpS.Name = _List.FullName
        End If

        'Assign the Schema ItemCaption
        If Not String.IsNullOrEmpty(strItemCaption) Then
            tmpS.ItemCaption = strItemCaption
        Else
            tmpS.ItemCaption = "Product Warehouse Bin"
        End If

        tmpS.TableName = "PRODUCT_WAREHOUSE_BIN"
        tmpS.UsePrimarySearchGroup = True
        tmpS.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        ' *************************
        '	AddedBy Property:
        '		@MD.Name: AddedBy
        '		@MD.DBColumnName: ADDOPER
        '		@MD.Caption: Added by
        '	Type: String
        '	AccessModifier: Public
        ' *************************
        tmpPV = New StringValuePropertyInfo
        ' Audit column for the creating user. It is required, unlike the ChangedBy and ChangedOn
        ' columns.
        With tmpPV
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            .IsRequired = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            ' tmpPV is declared as ValuePropertyInfo, so MaxLength is only reachable through the
            ' cast. The cast cannot fail because the instance was just created as a
            ' StringValuePropertyInfo.
            DirectCast(tmpPV, StringValuePropertyInfo).MaxLength = 20

        End With
        tmpS.Add(tmpPV)

        ' *************************
        '	AddedOn Property:
        '		@MD.Name: AddedOn
        '		@MD.DBColumnName: ADDDATE
        '		@MD.Caption: Added on
        '	Type: Date
        '	AccessModifier: Public
        ' *************************
        tmpPV = New DateValuePropertyInfo
        With tmpPV
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public

        End With
        tmpS.Add(tmpPV)

        ' *************************
        '	BinLocation Property:
        '		@MD.Name: BinLocation
        '		@MD.DBColumnName: BIN_LOCATION
        '		@MD.Caption: Bin Location
        '	Type: String
        '	AccessModifier: Public
        ' *************************
        tmpPV = New StringValuePropertyInfo
        With tmpPV
            .Name = "BinLocation"
            .ColumnName = "BIN_LOCATION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Bin Location"
            .IsValueType = True
            .IsRequired = True
            ' Last part of the composite key. Together with positions 1 to 3 it must match the
            ' filter order used in Fill.
            .KeyPosition = 4

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public

        End With
        tmpS.Add(tmpPV)

        ' *************************
        '	ChangedBy Property:
        '		@MD.Name: ChangedBy
        '		@MD.DBColumnName: MODOPER
        '		@MD.Caption: Modified by
        '	Type: String
        '	AccessModifier: Public
        ' *************************
        tmpPV = New StringValuePropertyInfo
        ' Unlike AddedBy, this column is not marked required.
        With tmpPV
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            DirectCast(tmpPV, StringValuePropertyInfo).MaxLength = 20

        End With
        tmpS.Add(tmpPV)

        ' *************************
        '	ChangedOn Property:
        '		@MD.Name: ChangedOn
        '		@MD.DBColumnName: MODDATE
        '		@MD.Caption: Modified on
        '	Type: Date
        '	AccessModifier: Public
        ' *************************
        tmpPV = New DateValuePropertyInfo
        With tmpPV
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public

        End With
        tmpS.Add(tmpPV)

        ' *************************
        '	ConcurrencyId Property:
        '		@MD.Name: ConcurrencyId
        '		@MD.DBColumnName: CONCURRENCY_ID
        '		@MD.Caption: Concurrency ID
        '	Type: Long
        '	AccessModifier: Public
        ' *************************
        tmpPV = New LongValuePropertyInfo
        With tmpPV
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public

            DirectCast(tmpPV, LongValuePropertyInfo).MinValue = 0
            ' 999999999999 is twelve nines, the largest 12-digit value. It is above the Integer
            ' maximum of 2147483647, so the literal is typed Long.
            DirectCast(tmpPV, LongValuePropertyInfo).MaxValue = 999999999999
        End With
        tmpS.Add(tmpPV)

        ' *************************
        '	OrganizationId Property:
        '		@MD.Name: OrganizationId
        '		@MD.DBColumnName: ORG_ID
        '		@MD.Caption: Organization
        '	Type: String
        '	AccessModifier: Public
        ' *************************
        tmpPV = New StringValuePropertyInfo
        With tmpPV
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            .IsRequired = True
            ' First part of the composite key.
            .KeyPosition = 1

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            ' Both organization columns share the ORG type reference and the 8-character limit.
            DirectCast(tmpPV, StringValuePropertyInfo).MaxLength = 8

        End With
        tmpS.Add(tmpPV)

        ' *************************
        '	OrganizationUnitId Property:
        '		@MD.Name: OrganizationUnitId
        '		@MD.DBColumnName: ORG_UNIT_ID
        '		@MD.Caption: Org Unit
        '	Type: String
        '	AccessModifier: Public
        ' *************************
        tmpPV = New StringValuePropertyInfo
        With tmpPV
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            DirectCast(tmpPV, StringValuePropertyInfo).MaxLength = 8

        End With
        tmpS.Add(tmpPV)

        ' *************************
        '	WarehouseId Property:
        '		@MD.Name: WarehouseId
        '		@MD.DBColumnName: WAREHOUSE_ID
        '		@MD.Caption: Warehouse
        '	Type: String
        '	AccessModifier: Public
        ' *************************
        tmpPV = New StringValuePropertyInfo
        With tmpPV
            .Name = "WarehouseId"
            .ColumnName = "WAREHOUSE_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Warehouse"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3

            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public

        End With
        tmpS.Add(tmpPV)

        ' The schema is registered only after all of its columns have been added.
        Me.Schemas.Add(tmpS)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ' **************************************************************************
    ' PropertyDescriptors
    '
    ' Returns: 
    '   The property descriptors for this type.
    '
    ' Remarks: 
    '		The purpose of this method is to provide
    '		support for the .NET metadata reflection model.  This method 
    '		returns the properties for the item type of this class.
    '
    '**************************************************************************
    Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim typ As Type
        typ = [Global].App.GetAPITypeForInterface(GetType(ProductWarehouseBin))
        ' FlattenHierarchy also finds a public static PropertyDescriptors declared on a base class
        ' of the concrete item type.
        Dim method As System.Reflection.MethodInfo = typ.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

        If method Is Nothing Then
            ' Without such a method, the descriptors come from standard component reflection on
            ' the concrete type.
            Return TypeDescriptor.GetProperties(typ)
        Else
            ' The method is static, so it is invoked with no target and no arguments. DirectCast
            ' throws if it returns anything other than a PropertyDescriptorCollection.
            Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace

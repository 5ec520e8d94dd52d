' Provides a typed, bindable collection of ApplicationEventProduct business objects mapped to the
' APP_EVENT_PRODUCT table, built on BusinessObjectCollection. InitializeClass records the list and
' item types and the concrete types that [Global].App resolves for them. InitializeSchema
' describes each column and the two-part key, and it reads _List when no full name is given, so
' InitializeClass must have run first. Fill sets key filters and loads through the base Fill.
' Find, FindAll, Expand, Add and Remove log, delegate to the base collection and cast the results
' to the typed item or collection.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
<Serializable(), Description("ApplicationEventProducts"), Bindable(True), ListBindable(True)> _
Public Class ApplicationEventProducts
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' Shared by every instance, so all collections of this type log through one logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()

    End Sub
    
    ''' <summary>
    ''' Hands the user, organization and organization unit straight to the base collection.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Used when the collection is a named property of a parent business object, as the comment
    ''' above InitializeClass notes.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.new(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor; the base restores the state from the serialization info.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
   
    ' following are needed specially when the object is used as a property to a Business Object
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Falls back to the type's own name only when no name was set, so a name given through the
        ' constructor survives.
        If (Name.Length = 0) Then Name = "ApplicationEventProducts"
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
        _List = GetType(ApplicationEventProducts)
        ' The interface type is kept in _List, and the concrete API type registered for it is kept
        ' in _ListType; the same pairing follows for the item.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationEventProduct)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ' following are suggested code as starting point

    ' We recommend you keep this shortcut property for referencing the objects in collection with the Object type (as below)
    ' because VB and C# won't know the difference if you just write in code MyObject.Objects(x) vs MyObject(x)
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationEventProduct
        Get
            ' Out-of-range indexes return Nothing instead of throwing; with 3 items, index 3 or -1
            ' both give Nothing.
            If nIndex >= 0 And nIndex < Count Then
                Return CType(MyBase.Item(nIndex), ApplicationEventProduct)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Function Find(ByVal Match As Predicate(Of ApplicationEventProduct)) As ApplicationEventProduct

        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEventProduct))")

		' The null check runs before Expand, so a missing predicate never triggers a load.
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		
		' Matching runs over the collection returned by Expand, not over Me directly, and the
		' first match is returned or Nothing when none match.
		Dim results As ApplicationEventProducts = Me.Expand()
		Return results.Select(Function(obj) CType(obj, ApplicationEventProduct)).Where(New Func(Of ApplicationEventProduct, Boolean)(Function(obj) Match(obj))).FirstOrDefault()
    End Function

    Public Function FindAll(ByVal Match As Predicate(Of ApplicationEventProduct)) As List(Of ApplicationEventProduct)

        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEventProduct))")

		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		
		' As in Find, the predicate is applied to the result of Expand; no match gives an empty
		' list, not Nothing.
		Dim results As ApplicationEventProducts = Me.Expand()
		Return results.Select(Function(obj) CType(obj, ApplicationEventProduct)).Where(New Func(Of ApplicationEventProduct, Boolean)(Function(obj) Match(obj))).ToList()
    End Function

    ' Calls MyBase.Expand() and returns a strongly typed ApplicationEventProducts
    Public Shadows Function Expand() As ApplicationEventProducts
        _logger.Debug(BusinessContext, "Executing Expand()")

        ' CType throws if the base returns a collection of a different type.
        Return CType(MyBase.Expand(), ApplicationEventProducts)
    End Function

    ' Calls MyBase.Expand(newFilter As Filter) and returns a strongly typed ApplicationEventProducts
    Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationEventProducts
        _logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")

        Return CType(MyBase.Expand(newFilter), ApplicationEventProducts)
    End Function

    ' Calls MyBase.Expand(newFilter As Filter, ByVal append as Boolean) and returns a strongly typed ApplicationEventProducts
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationEventProducts
        _logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        ' The append flag is passed through unchanged to the base Expand.
        Return CType(MyBase.Expand(newFilter, append), ApplicationEventProducts)
    End Function


    Public Overridable Overloads Sub Fill(ByVal ApplicationEventEmailAddressId As Long, ByVal ProductId As Long)
        _logger.Debug(BusinessContext,"Executing Fill(ByVal ApplicationEventEmailAddressId As Long,ByVal ProductId As Long)")
	
        ' Clears earlier criteria so only the two key values below restrict the load.
        Filter.Reset()
        ' Filter values are strings, so the Long is converted, e.g. 42 becomes "42".
        Filter.Add("ApplicationEventEmailAddressId", CStr(ApplicationEventEmailAddressId))
        Filter.Add("ProductId", CStr(ProductId))

        ' The parameterless base Fill loads using the filter just built.
        Fill()
    End Sub

	Public Overridable Shadows Function Add(ByVal Item As ApplicationEventProduct) As Integer
        _logger.Debug(BusinessContext,"Execuint Add(ByVal Item As ApplicationInfo.ApplicationEventProduct)")
 
        ' The base Add returns nothing used here; the index is derived afterwards.
        MyBase.Add(Item)
        ' Reports the last position as the new item's index; adding to a 3-item collection returns
        ' 3.
        Return Count() - 1
    End Function
 
    Public Overridable Shadows Function Add() As ApplicationEventProduct
        _logger.Debug(BusinessContext,"Executing Add()")
                
        ' The base creates and adds a new item, which is cast to the typed item.
        Return CType(MyBase.Add(), ApplicationEventProduct)
    End Function


    Public Overridable Shadows Sub Remove(ByVal Item As ApplicationEventProduct)
        _logger.Debug(BusinessContext,"Executing Remove(ByVal Item As ApplicationInfo.ApplicationEventProduct)")
	

        MyBase.Remove(Item)
    End Sub

#Region "SchemaDefinition"
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        ' Arguments override the defaults; an empty or missing full name falls back to
        ' _List.FullName, set in InitializeClass.
        Dim objSchema As New Schema()
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
             objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Application Event Product" 
        End If
        ' All properties below map to columns of this table.
        objSchema.TableName = "APP_EVENT_PRODUCT"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        Dim AddedBy As New StringValuePropertyInfo()
        With AddedBy
            .Name = "AddedBy"
            .ColumnName ="ADDOPER"
            .Type=GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            ' Added by and Added on are required, while the Modified by and Modified on columns
            ' further down are not.
            .IsRequired = True
            .IsNumberGeneratedUpFront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' Lengths run from 0 to 20 characters.
            .MaxLength = 20
        End With
        objSchema.Add(AddedBy)
  
            Dim AddedOn As New DateValuePropertyInfo()
		With AddedOn
            .Name = "AddedOn"
            .ColumnName ="ADDDATE"
            .Type=GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpFront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(AddedOn)
  
            Dim ApplicationEventEmailAddressId As New LongValuePropertyInfo()
		With ApplicationEventEmailAddressId
            .Name = "ApplicationEventEmailAddressId"
            .ColumnName ="APP_EVENT_EMAIL_ADDRESS_ID"
            .Type=GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Application Event Email Address ID"
            .IsValueType = True
            .IsRequired = True
            ' Key position 1; with ProductId at position 2 it forms the composite key that Fill
            ' filters on.
            .KeyPosition = 1
            .IsNumberGeneratedUpFront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Allowed range is plus or minus 999999999999, twelve digits either way.
            .MinValue = -999999999999L
            .MaxValue = 999999999999L
        End With
        objSchema.Add(ApplicationEventEmailAddressId)
  
            Dim ChangedBy As New StringValuePropertyInfo()
		With ChangedBy
            .Name = "ChangedBy"
            .ColumnName ="MODOPER"
            .Type=GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpFront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        objSchema.Add(ChangedBy)
  
            Dim ChangedOn As New DateValuePropertyInfo()
		With ChangedOn
            .Name = "ChangedOn"
            .ColumnName ="MODDATE"
            .Type=GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpFront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(ChangedOn)
  
            Dim ConcurrencyId As New LongValuePropertyInfo()
		With ConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName ="CONCURRENCY_ID"
            .Type=GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpFront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' A new record starts with a concurrency ID of 0.
            .DefaultValue = 0
            .MinValue = -999999999999L
            .MaxValue = 999999999999L
        End With
        objSchema.Add(ConcurrencyId)
  
            Dim ProductId As New LongValuePropertyInfo()
		With ProductId
            .Name = "ProductId"
            .ColumnName ="PRODUCT_ID"
            .Type=GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Product ID"
            .IsValueType = True
            .IsRequired = True
            ' Second part of the composite key, after ApplicationEventEmailAddressId.
            .KeyPosition = 2
            .IsNumberGeneratedUpFront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999999999999L
            .MaxValue = 999999999999L
        End With
        objSchema.Add(ProductId)
  
        ' Registers the finished schema with the collection's Schemas.
        Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
#End Region    

#Region "Select Property Descriptors"
    ''' <summary>
    ''' Shared so binding code can get the item's columns without creating a collection.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
   
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationEventProduct))
        ' Looks for a public static PropertyDescriptors method on the concrete item type,
        ' inherited ones included because of FlattenHierarchy.
        Dim GetPropsMthd As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)

        If (GetPropsMthd Is Nothing) Then
            ' When the item type has no such method, the standard component-model properties of
            ' that type are used instead.
            Return TypeDescriptor.GetProperties(t)
        End If

        ' The target is Nothing because the method is static; its result is cast to a descriptor
        ' collection.
        Return CType(GetPropsMthd.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End Function
#End Region

End Class
End Namespace

' Defines a typed collection of advertising ad size records on top of BusinessObjectCollection,
' with a schema that maps each record's properties onto columns of the ADV_AD_SIZE table.
' InitializeClass records the list and item types and resolves the concrete API types for them,
' and InitializeSchema describes the columns, the key, validation, ranges and defaults. Typed
' wrappers for Item, Find, FindAll, Expand, Add and Remove convert between the base BusinessObject
' types and AdvertisingAdSize. Fill(AdSizeCode) narrows the shared Filter to one code before
' loading. PropertyDescriptors exposes the item's binding properties through the concrete type
' resolved at runtime.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Core
Imports TIMSS.Enumerations.PropertyTypeEnum
Imports TIMSS.Enumerations.AccessModifiers
Imports TIMSS.Enumerations.CapitalizationRuleEnum
Imports TIMSS.Enumerations.NamespaceEnum
Imports TIMSS.Enumerations
Imports Milerel.API.Core.Schema

Imports Milerel.Logging

Namespace AdvertisingInfo
''' <summary>
''' Serializable is why the serialization constructor below exists, and the binding attributes let
''' the collection act as a data-binding list source.
''' </summary>
<Serializable()>
<System.ComponentModel.Description("AdvertisingAdSizes")>
<Bindable(True)>
<ListBindable(True)>
Public Class AdvertisingAdSizes
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' Shared by every instance, so each log line comes from the same class logger whichever
    ''' collection wrote it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    'default constructor
    Public Sub New()
    End Sub

    'constructor with parameters
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        ' The identity arguments are only passed through to the base constructor; nothing is
        ' stored here.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(Name As String, ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' The runtime calls this constructor when it deserializes the Serializable collection, and it
    ''' hands all state restoration to the base class.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' The name is set only when it is still empty, so a name passed to the (Name, ParentObject)
    ''' constructor is kept. _List and _Item hold the declared types, and _ListType and _ItemType
    ''' hold whatever GetAPITypeForInterface maps those types to.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Me.Name.Length = 0 Then
            Me.Name = "AdvertisingAdSizes"
        End If
        Me.MilerelNamespace = NamespaceEnum.AdvertisingInfo
        Me._List = GetType(AdvertisingAdSizes)
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(AdvertisingAdSize)
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub


    ''' <summary>
    ''' Shadows hides the base indexer only for references typed as AdvertisingAdSizes; through a
    ''' BusinessObjectCollection reference the base indexer runs instead. An out-of-range index such
    ''' as -1 or Count returns Nothing rather than throwing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(nIndex As Integer) As AdvertisingAdSize
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), AdvertisingAdSize)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The predicate is tested against the typed Expand() result, and each element is cast to
    ''' AdvertisingAdSize first, so an element of any other type would fail the cast.
    ''' </summary>
    Public Shadows Function Find(Match As Predicate(Of AdvertisingAdSize)) As AdvertisingAdSize
       _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingAdSize))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' FirstOrDefault stops at the first element the predicate accepts and yields Nothing when
        ' none does.
        Return CType(Me.Expand.Select(Of AdvertisingAdSize)(Function(obj As BusinessObject) CType(obj, AdvertisingAdSize)).Where(Function(obj As AdvertisingAdSize) Match.Invoke(obj)).FirstOrDefault(), AdvertisingAdSize)
    End Function

    ''' <summary>
    ''' Uses the same projection as Find but gathers every element the predicate accepts; with no
    ''' match it returns an empty list, never Nothing.
    ''' </summary>
    Public Shadows Function FindAll(Match As Predicate(Of AdvertisingAdSize)) As List(Of AdvertisingAdSize)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingAdSize))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Return Me.Expand.Select(Of AdvertisingAdSize)(Function(obj As BusinessObject) CType(obj, AdvertisingAdSize)).Where(Function(obj As AdvertisingAdSize) Match.Invoke(obj)).ToList()
    End Function


    ''' <summary>
    ''' Each Expand overload only retypes the base result. CType lets Nothing through but throws
    ''' InvalidCastException if the base returns some other collection type.
    ''' </summary>
    Public Shadows Function Expand() As AdvertisingAdSizes
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), AdvertisingAdSizes)
    End Function

    Public Shadows Function Expand(newFilter As Filter) As AdvertisingAdSizes
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), AdvertisingAdSizes)
    End Function

    ''' <summary>
    ''' The append flag is passed straight to the base Expand with the filter; this class never
    ''' reads it.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As AdvertisingAdSizes
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), AdvertisingAdSizes)
    End Function

    ''' <summary>
    ''' Resets the filter first so criteria left from an earlier Fill or Expand are not combined
    ''' with the new code. Only then does it add the single AdSizeCode criterion and run the
    ''' parameterless Fill.
    ''' </summary>
    Public Overridable Overloads Sub Fill(AdSizeCode As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal AdSizeCode As String)")
        Me.Filter.Reset()
        Me.Filter.Add("AdSizeCode", AdSizeCode)
        Fill()
    End Sub

    ''' <summary>
    ''' Returns Count - 1 after the add, which is the new item's index when the base add appends to
    ''' the end of the list.
    ''' </summary>
    Public Overridable Overloads Function Add(Item As AdvertisingAdSize) As Integer
       _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingAdSize)")
        ' The cast to BusinessObject makes this call resolve to the base Add overload rather than
        ' back to this method.
        Me.Add(CType(Item, BusinessObject))
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' The base method creates the new element; this overload only casts it to AdvertisingAdSize.
    ''' </summary>
    Public Overridable Overloads Function Add() As AdvertisingAdSize
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), AdvertisingAdSize)
    End Function
    Public Overridable Overloads Sub Remove(Item As AdvertisingAdSize)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingAdSize)")
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub

    ''' <summary>
    ''' Either argument, when empty, falls back to a fixed value: the collection type's full name
    ''' for the schema name and "Advertising Ad Size" for the item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim newSchema As New Schema()
        If Not String.IsNullOrEmpty(strFullName) Then
            newSchema.Name = strFullName
        Else
            newSchema.Name = Me._List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            newSchema.ItemCaption = strItemCaption
        Else
            newSchema.ItemCaption = "Advertising Ad Size"
        End If
        newSchema.TableName = "ADV_AD_SIZE"
        newSchema.UsePrimarySearchGroup = True
        newSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table


        ' AdSizeCode is the only property given a KeyPosition, so it alone forms the key; it is
        ' also the column Fill(AdSizeCode) filters on.
        Dim newProperty1 As New StringValuePropertyInfo
        With newProperty1
            .Name = "AdSizeCode"
            .ColumnName = "AD_SIZE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Ad Size Code"
            .IsValueType = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000 
            .Capitalization = Uppercase
            ' The expression accepts one to six letters, digits, underscores or slashes: "FULL_1"
            ' matches, while "ABCDEFG" (seven characters) and "A-1" (hyphen) do not.
            .ValidationExpression = "^[a-zA-Z0-9_/]{1,6}$"
        End With
        newSchema.Add(newProperty1)

        Dim newProperty2 As New StringValuePropertyInfo
        With newProperty2
            .Name = "Description"
            .ColumnName = "DESCR"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' Stored in uppercase, at most 50 characters, with no pattern check.
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50 
            .Capitalization = Uppercase
        End With
        newSchema.Add(newProperty2)

        Dim newProperty3 As New DecimalValuePropertyInfo
        With newProperty3
            .Name = "AdSizePercent"
            .ColumnName = "AD_SIZE_PCT"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Ad Size Percent"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PERCENTAGE_LONG"
            .AccessModifier = AccessModifiers.Public
            ' Both limits are inclusive decimals with three places: 12.5 fits, and so does
            ' 999.999, but 1000 falls outside.
            .MinValue = -999.999D
            .MaxValue = 999.999D
        End With
        newSchema.Add(newProperty3)

        ' The three product flags differ in their defaults: print and web start False, while all
        ' products starts True.
        Dim newProperty5 As New BooleanValuePropertyInfo
        With newProperty5
            .Name = "EnableForPrintProductFlag"
            .ColumnName = "ENABLE_FOR_PRINT_PRODUCT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For Print Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        newSchema.Add(newProperty5)

        Dim newProperty6 As New BooleanValuePropertyInfo
        With newProperty6
            .Name = "EnableForWebProductFlag"
            .ColumnName = "ENABLE_FOR_WEB_PRODUCT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For Web Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
        End With
        newSchema.Add(newProperty6)

        Dim newProperty7 As New BooleanValuePropertyInfo
        With newProperty7
            .Name = "EnableForAllProductsFlag"
            .ColumnName = "ENABLE_FOR_ALL_PRODUCTS_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For All Products Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        newSchema.Add(newProperty7)

        ' A new ad size starts active unless the caller clears this flag.
        Dim newProperty8 As New BooleanValuePropertyInfo
        With newProperty8
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
        End With
        newSchema.Add(newProperty8)

        ' AddedBy and ChangedBy share the USER_ID type ref, a 20-character limit and uppercase
        ' storage.
        Dim newProperty9 As New StringValuePropertyInfo
        With newProperty9
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20 
            .Capitalization = Uppercase
        End With
        newSchema.Add(newProperty9)

        Dim newProperty10 As New DateValuePropertyInfo
        With newProperty10
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The value is read once, when the schema is built, and .Date cuts off the time, so a
            ' server time of 14:35 gives midnight of that day.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        newSchema.Add(newProperty10)

        Dim newProperty11 As New StringValuePropertyInfo
        With newProperty11
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20 
            .Capitalization = Uppercase
        End With
        newSchema.Add(newProperty11)

        ' Unlike AddedOn, ChangedOn gets no default value.
        Dim newProperty12 As New DateValuePropertyInfo
        With newProperty12
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With
        newSchema.Add(newProperty12)

        ' Starts at 0 and is limited to the range 0 to 999999999999.
        Dim newProperty13 As New LongValuePropertyInfo
        With newProperty13
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = CLng(0)
            .MaxValue = 999999999999
        End With
        newSchema.Add(newProperty13)

        ' Added after ConcurrencyId, so it is the last property in the schema. It defaults to 1
        ' and is limited to 0 to 9999999999.
        Dim newProperty4 As New LongValuePropertyInfo
        With newProperty4
            .Name = "FrequencyCreditQuantity"
            .ColumnName = "FREQUENCY_CREDIT_QTY"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Frequency Credit Quantity"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "QUANTITY"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = 1
            .MinValue = CLng(0)
            .MaxValue = 9999999999
        End With
        newSchema.Add(newProperty4)

        ' Only after every property has been added is the finished schema registered on the
        ' collection.
        Me.Schemas.Add(newSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' This is Shared, so it needs no instance. It resolves the concrete item type for the
    ''' AdvertisingAdSize interface and asks that type for its descriptors.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim propertyInfoTye As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingAdSize))
        ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
        ' class of the resolved type be found as well.
        Dim mi As MethodInfo = propertyInfoTye.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then
            ' With no such method, standard TypeDescriptor reflection over the resolved type
            ' supplies the descriptors.
            Return System.ComponentModel.TypeDescriptor.GetProperties(propertyInfoTye)
        End If
        ' The target is Nothing because the method is static, and the second Nothing means it is
        ' called with no arguments.
        Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
    End Function

End Class
End Namespace

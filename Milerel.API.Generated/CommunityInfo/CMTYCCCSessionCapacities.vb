Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations
Imports Milerel.API.Generated.CustomerInfo
Imports Milerel.API.Generated.ProductInfo
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports System.Reflection
Imports Milerel.Logging

Namespace CommunityInfo

    '''<summary>A strongly typed collection of CommunityInfo.CMTYCCCSessionCapacity. You should not directly instantiate this object. Instead, you should call Expand() on the parent containing object.</summary>
    <DescriptionAttribute("CMTYCCCSessionCapacities"), _
     Serializable(), _
     ComponentModel.Bindable(True), ComponentModel.ListBindable(True)> _
    Public Class CMTYCCCSessionCapacities
        Inherits Milerel.API.Core.BusinessObjectCollection

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Required for deserialization, since the class is marked Serializable.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#Region "CallCode required by the object."
        '*** SET OBJECT PROPERTIES HERE ***

        ''' <summary>
        ''' InitializeClass() is called when the instance is initialized in the constructor.
        ''' </summary>
        ''' <remarks>This method is ALWAYS called when the object is initialized. It is where you need to define any sub-objects that comprise this object
        ''' or set properties such as SystemId and TableName. If you make any changes to this method, you need to save the file. </remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name given to the (Name, ParentObject) constructor is kept. Only an empty name
            ' falls back to the class name.
            If Me.Name.Length = 0 Then
                Me.Name = "CMTYCCCSessionCapacities"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
            ' _List and _Item are the types handed to App.GetAPITypeForInterface. InitializeSchema
            ' also falls back to _List.FullName when no name is passed.
            _List = GetType(CMTYCCCSessionCapacities)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CMTYCCCSessionCapacity)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region
#Region "Item: Provides an strongly typed member for returning a CMTYCCCSessionCapacity type object given its position in the collection."
        '''<summary>Provides an strongly typed member for returning a CMTYCCCSessionCapacity type object given its position in the collection.</summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CMTYCCCSessionCapacity
            Get
                ' An index outside 0 to Count - 1 returns Nothing instead of throwing. Callers
                ' must test the result, for example Item(-1) or Item(Count) both give Nothing.
                If (nIndex >= 0) And (nIndex < Count) Then
                    '******************************************************************************************
                    'NOTE - If the code fails on any of the lines below it is due to a mismatch in the type of
                    'object specified as Item in the collection declaration and the type of object specified 
                    'as Item in the declaration for the specific collection. Both values need to be identical.
                    '******************************************************************************************

                    Return CType(MyBase.Item(nIndex), CMTYCCCSessionCapacity)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region
#Region "Find: Finds an individual object within the collection using the specified predicate as the search criteria."
        '''<summary>Finds an individual object within the collection using the specified predicate as the search criteria.</summary>
        '''<param name="Match">The predicate being used to test each individual item in the collection.
        ''' It must return true when the item is matched, and false otherwise.</param>
        Public Shadows Function Find(ByVal Match As Predicate(Of CMTYCCCSessionCapacity)) As CMTYCCCSessionCapacity

            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CMTYCCCSessionCapacity))")

            ' Checked before Expand() so a null predicate fails fast with the parameter name
            ' "Match".
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' A null predicate has already been rejected, so Expand() is not reached for bad
            ' input. Every item is cast with CType, and a non-CMTYCCCSessionCapacity item would
            ' raise InvalidCastException. The result is Nothing when the collection is empty or
            ' nothing matches.
            Return Expand.Select(Of CMTYCCCSessionCapacity)(Function(obj) CType(obj, CMTYCCCSessionCapacity)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function
#End Region
#Region "FindAll: Finds all the objects in the collection using the specified predicate as the search criteria."
        '''<summary>Finds all the objects in the collection using the specified predicate as the search criteria.</summary>
        '''<param name="Match">The predicate being used to test each individual item in the collection.
        ''' It must return true when the item is matched, and false otherwise.</param>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of CMTYCCCSessionCapacity)) As List(Of CMTYCCCSessionCapacity)

            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CMTYCCCSessionCapacity))")

            ' Same null check as Find, raised before any expansion takes place.
            If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
            ' ToList builds a new list, so adding to or removing from it does not change this
            ' collection. With no match the result is an empty list, not Nothing.
            Return Expand.Select(Of CMTYCCCSessionCapacity)(Function(obj) CType(obj, CMTYCCCSessionCapacity)).Where(Function(obj) Match(obj)).ToList()
        End Function
#End Region
#Region "Expand: Expands the current collection."
        '''<summary>Expands the current collection.</summary>
        Public Shadows Function Expand() As CMTYCCCSessionCapacities
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base result is cast back to this type. A base Expand that returned a different
            ' collection type would raise InvalidCastException.
            Return CType(MyBase.Expand(), CMTYCCCSessionCapacities)
        End Function

        '''<summary>Expands the current collection.</summary>
        Public Shadows Function Expand(newFilter As Filter) As CMTYCCCSessionCapacities
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CMTYCCCSessionCapacities)
        End Function

        '''<summary>Expands the current collection.</summary>
        Public Shadows Function Expand(newFilter As Filter, ByVal append As Boolean) As CMTYCCCSessionCapacities
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed through unchanged, and how it is honoured is left to the
            ' base Expand.
            Return CType(MyBase.Expand(newFilter, append), CMTYCCCSessionCapacities)
        End Function
#End Region
#Region "Fill: Fills the collection using the specified criteria as the search criteria."
        ''' <summary>Fills the collection using the specified criteria as the search criteria.</summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal DRATATIXDate As Date, ByVal DRATATIXSessionCode As String)

            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal DRATATIXDate As Date,ByVal DRATATIXSessionCode As String)")

            ' Reset first so that criteria left from an earlier Fill or Expand cannot narrow this
            ' search. The three names added next must match the schema member names exactly, not
            ' the column names.
            Filter.Reset()
            ' These three criteria are the key members with KeyPosition 1, 2 and 3 in
            ' InitializeSchema. Filling by all three therefore targets at most one row.
            Filter.Add("ProductId", ProductId)
            Filter.Add("DRATATIXDate", DRATATIXDate)
            Filter.Add("DRATATIXSessionCode", DRATATIXSessionCode)

            '*** CALL FILL() HERE WHEN READY ***
            Fill()
        End Sub
#End Region
#Region "Add: Adds a CMTYCCCSessionCapacity type object to the collection."
        '''<summary>Adds a CMTYCCCSessionCapacity type object to the collection.</summary>
        '''<returns>The position of the item in the collection.</returns>
        '''<param name="Item">The CMTYCCCSessionCapacity object being added to the collection.</param>
        '''<remarks>Use this method to add an individual CMTYCCCSessionCapacity type object to the collection.</remarks>
        Public Overridable Overloads Function Add(ByVal Item As CMTYCCCSessionCapacity) As Integer

            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.CMTYCCCSessionCapacity)")

            MyBase.Add(Item)
            ' The returned position is Count - 1 after the add. For example, it is 2 when two
            ' items were already held. It is the new item's index only while MyBase.Add appends at
            ' the end.
            Return Count - 1
        End Function
#End Region
#Region "Add: Adds a CMTYCCCSessionCapacity type object to the collection."
        '''<summary>Adds a CMTYCCCSessionCapacity type object to the collection.</summary>
        '''<returns>A reference to the item in the collection.</returns>
        '''<remarks>Use this method to add an individual CMTYCCCSessionCapacity type object to the collection.</remarks>
        Public Overridable Overloads Function Add() As CMTYCCCSessionCapacity

            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CMTYCCCSessionCapacity)
        End Function
#End Region
#Region "Remove: Removes a CMTYCCCSessionCapacity type object from the collection."
        '''<summary>Removes a CMTYCCCSessionCapacity type object from the collection.</summary>
        '''<param name="Item">The CMTYCCCSessionCapacity type ojbect being removed from the collection.</param>
        '''<remarks>Use this method to remove an individual CMTYCCCSessionCapacity type object from the collection.</remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As CMTYCCCSessionCapacity)

            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.CMTYCCCSessionCapacity)")

            MyBase.Remove(Item)
        End Sub
#End Region
#Region "Optional Code to define subtypes"
        ''' <summary>
        ''' InitializeSchema is called to initialize the metadata for the object. This is typically code-generated.
        ''' </summary>
        ''' <param name="strFullName">Passed in by each class and is used to indicate the name of class. This parameter 
        ''' is now optional. If left off, the object will be initialized with the value of _List.FullName.
        ''' </param>
        ''' <param name="strItemCaption">Passed in by each class and is used to indicate the caption of the item. 
        ''' This parameter is now optional. If left off, the object will be initialized with the value of 
        ''' "CCC Session Capacity".
        ''' </param>
        ''' <remarks>This method is ALWAYS called when the object is initialized. This is where metadata about the object is created. Do not 
        ''' call this on your own and do not remove this method. Doing so will result in an error indicating that the object have not
        ''' been initialized. The generator controls the contents of this method, so any changes you make in this method will
        ''' likely be overwritten the next time the file is generated. Do not alter this method unless approved to do so.</remarks>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")


            'Most of this code is generated automatically.
            'Manually updating this code might work but the code
            'file might get regenerated and you'll lose your changes 

            Dim schema As New Schema
            With schema
                ' Distinguish the schema name by list name only if the schema is for a list.
                If Not String.IsNullOrEmpty(strFullName) Then
                    .Name = strFullName
                Else
                    .Name = _List.FullName
                End If
                ' Set a caption for the schema only if the schema is for a list.
                If Not String.IsNullOrEmpty(strItemCaption) Then
                    .ItemCaption = strItemCaption
                Else
                    .ItemCaption = "CCC Session Capacity"
                End If


                .TableName = "USR_Y_CCC_SESSION_CAPACITY"
                .UsePrimarySearchGroup = True
                .DatabaseObjectType = DatabaseObjectTypeEnum.Table
                Dim member0 As New LongValuePropertyInfo
                With member0
                    .Name = "ProductId"
                    .ColumnName = "PRODUCT_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Product Id"
                    .IsValueType = True
                    ' ProductId, DRATATIXDate (KeyPosition 2) and DRATATIXSessionCode (KeyPosition 3)
                    ' together form the record key. Changing any KeyPosition changes which rows
                    ' Fill(ProductId, DRATATIXDate, DRATATIXSessionCode) matches.
                    .KeyPosition = 1
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "NUMERIC_ID"
                    .AccessModifier = AccessModifiers.Public
                    .MinValue = 0
                    ' Twelve nines exceed the Integer range (2,147,483,647), which is why
                    ' ProductId is a Long. The same bound applies to ConcurrencyId.
                    .MaxValue = 999999999999
                End With
                .Add(member0)
                Dim member1 As New DateValuePropertyInfo
                With member1
                    .Name = "DRATATIXDate"
                    .ColumnName = "USR_DATE"
                    .Type = GetType(Date)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Date"
                    .IsValueType = True
                    .KeyPosition = 2
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    .AccessModifier = AccessModifiers.Public
                End With
                .Add(member1)
                Dim member2 As New BooleanValuePropertyInfo
                With member2
                    .Name = "DRATATIXActiveFlag"
                    .ColumnName = "USR_ACTIVE_FLAG"
                    .Type = GetType(Boolean)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Cmt Active Flag"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "YES_NO"
                    .AccessModifier = AccessModifiers.Public
                    ' A new record starts with DRATATIXActiveFlag False.
                    .DefaultValue = False
                End With
                .Add(member2)
                Dim member3 As New IntegerValuePropertyInfo
                With member3
                    .Name = "DRATATIXCapacity"
                    .ColumnName = "USR_CAPACITY"
                    .Type = GetType(Integer)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Capacity"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "int"
                    .AccessModifier = AccessModifiers.Public
                    ' Capacity, Registered and Waitlisted each start at 0 on a new record.
                    .DefaultValue = 0
                    ' Nine digits in either direction stay inside the Integer range. Negative
                    ' counts down to -999999999 pass this range check.
                    .MinValue = -999999999
                    .MaxValue = 999999999
                End With
                .Add(member3)
                Dim member4 As New IntegerValuePropertyInfo
                With member4
                    .Name = "DRATATIXRegistered"
                    .ColumnName = "USR_REGISTERED"
                    .Type = GetType(Integer)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Registered"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "int"
                    .AccessModifier = AccessModifiers.Public
                    .DefaultValue = 0
                    .MinValue = -999999999
                    .MaxValue = 999999999
                End With
                .Add(member4)
                Dim member5 As New IntegerValuePropertyInfo
                With member5
                    .Name = "DRATATIXWaitlisted"
                    .ColumnName = "USR_WAITLISTED"
                    .Type = GetType(Integer)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Waitlisted"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "int"
                    .AccessModifier = AccessModifiers.Public
                    .DefaultValue = 0
                    .MinValue = -999999999
                    .MaxValue = 999999999
                End With
                .Add(member5)
                Dim member6 As New StringValuePropertyInfo
                With member6
                    .Name = "AddedBy"
                    .ColumnName = "ADDOPER"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Added By"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "USER_ID"
                    .AccessModifier = AccessModifiers.Public
                    .MinLength = 0
                    ' Twenty characters at most, stored in upper case. For example, a value given
                    ' as "jsmith" is kept as "JSMITH".
                    .MaxLength = 20
                    .Capitalization = CapitalizationRuleEnum.UpperCase
                End With
                .Add(member6)
                Dim member7 As New DateValuePropertyInfo
                With member7
                    .Name = "AddedOn"
                    .ColumnName = "ADDDATE"
                    .Type = GetType(Date)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Added On"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    .AccessModifier = AccessModifiers.Public
                    ' This default is read from App.ServerDateTime once, when the schema is built,
                    ' not each time a record is added. The .Date part drops the time of day, so
                    ' every record added under this schema starts with the same midnight value
                    ' until AddedOn is set.
                    .DefaultValue = App.ServerDateTime.Date
                End With
                .Add(member7)
                Dim member8 As New StringValuePropertyInfo
                With member8
                    .Name = "ChangedBy"
                    .ColumnName = "MODOPER"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Changed By"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "USER_ID"
                    .AccessModifier = AccessModifiers.Public
                    .MinLength = 0
                    .MaxLength = 20
                    .Capitalization = CapitalizationRuleEnum.UpperCase
                End With
                .Add(member8)
                Dim member9 As New DateValuePropertyInfo
                With member9
                    .Name = "ChangedOn"
                    .ColumnName = "MODDATE"
                    .Type = GetType(Date)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Changed On"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "datetime"
                    .AccessModifier = AccessModifiers.Public
                End With
                .Add(member9)
                Dim member10 As New LongValuePropertyInfo
                With member10
                    .Name = "ConcurrencyId"
                    .ColumnName = "CONCURRENCY_ID"
                    .Type = GetType(Long)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .Caption = "Concurrency Id"
                    .IsValueType = True
                    .IsNumberGeneratedUpfront = False
                    .Unicode = False
                    .TypeRef = "CONCURRENCY_ID"
                    .AccessModifier = AccessModifiers.Public
                    .DefaultValue = 0
                    .MinValue = 0
                    .MaxValue = 999999999999
                End With
                .Add(member10)
                Dim member11 As New CodePropertyInfo
                With member11
                    .LookupType = LookupConfigType.None
                    .LookupName = "AppCodeLookup"
                    .Name = "DRATATIXSessionCode"
                    .ColumnName = "USR_SESSION_CODE"
                    .Type = GetType(String)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                    .Caption = "Session"
                    .IsValueType = True
                    .KeyPosition = 3
                    .Unicode = False
                    .TypeRef = "CODE_CODE"
                    .AccessModifier = AccessModifiers.Public
                    ' The session code lookup is narrowed by these two parameters. A code stored
                    ' in USR_SESSION_CODE is looked up under subsystem "USR" and type
                    ' "USR_SESSION_TYPE" through AppCodeLookup.
                    .Parameters.Add(New CodeParameter("Subsystem", "USR", False))
                    .Parameters.Add(New CodeParameter("Type", "USR_SESSION_TYPE", False))
                End With
                .Add(member11)
                Dim member12 As New IntegerValuePropertyInfo
                With member12
                    ' DRATATIXAvailable has no ColumnName and no KeyPosition, so no column of
                    ' USR_Y_CCC_SESSION_CAPACITY backs it. Whatever value it holds is not read
                    ' from or written to this table through this mapping.
                    .Name = "DRATATIXAvailable"
                    .Type = GetType(Integer)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                    .IsValueType = True
                    .AccessModifier = AccessModifiers.Public
                End With
                .Add(member12)
                Dim member13 As New ListPropertyInfo
                With member13
                    .Name = "ProductInfo"
                    .Type = GetType(ProductInfo.Product)
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                    .Caption = "ProductInfo"
                    .IsValueType = False
                    .AccessModifier = AccessModifiers.Public
                    .Relationship.TargetCollectionInterface = GetType(ProductInfo.Products)
                    .Relationship.MinOccurs = 0
                    .Relationship.MaxOccurs = 1
                    .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                    ' ProductId on the product is paired with ProductId here, and values flow from
                    ' parent to child. MaxOccurs 1 means a record relates to at most one product,
                    ' and MinOccurs 0 allows none.
                    .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
                End With
                .Add(member13)
                ' The schema is registered only after all fourteen members have been added to it.
                Me.Schemas.Add(schema)
            End With
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' PropertyDescriptors returns a PropertyDescriptorCollection for a property of the object.
        ''' </summary>
        ''' <returns>PropertyDescriptorCollection</returns>
        ''' <remarks>This method is required when dealing with complex objects as it provides datadinding for 
        ''' nested objects of complex objects. Removing this will idisable data binding support for complex objects. Child
        ''' objects will continue to support data binding. The contents of this method is always auto-generated so any changes
        ''' you make here will likely be overwritten when the file is generated. Do not modify the contents of this method
        ''' unless directed to do so; otherwise, you break data binding for complex objects.</remarks>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection


            Dim api As Type = App.GetAPITypeForInterface(GetType(CMTYCCCSessionCapacity))
            ' FlattenHierarchy lets an inherited public static PropertyDescriptors be found as
            ' well as one declared on the type itself. GetMethod by name alone raises
            ' AmbiguousMatchException if several overloads share this name.
            Dim method As MethodInfo = api.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)

            ' With no such method, the descriptors come from TypeDescriptor over the API type
            ' rather than the interface type.
            If (method Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(api)
            Else
                ' Invoke passes no target and no arguments, so the method found must be static and
                ' take no parameters.
                Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region


    End Class
End Namespace

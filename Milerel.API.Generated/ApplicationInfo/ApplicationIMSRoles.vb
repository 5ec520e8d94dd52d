' Holds a strongly typed collection of application IMS role records stored in table APP_IMS_ROLE,
' built on BusinessObjectCollection, whose hooks it overrides. InitializeClass names the
' collection and resolves the concrete list and item types through
' [Global].App.GetAPITypeForInterface. InitializeSchema then reads _List to name a Schema that
' describes every column, so it depends on InitializeClass having run first. Find and FindAll run
' their predicate over the result of Expand, so the current filter decides what they search.
' Fill(IMSRole) replaces the filter with a single key criterion and then loads.
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo

' Summary:
'     IMSRole:IMS_ROLE - Roles defined in Milerel 2.0
'     
<Serializable()>
<System.ComponentModel.Description("ApplicationIMSRoles")>
<System.ComponentModel.Bindable(True)>
<System.ComponentModel.ListBindable(True)>
Public Class ApplicationIMSRoles
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger for the class; every member writes debug entry traces to it, most of them
    ''' tagged with the BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ' Summary:
    '     Initializes a new instance of the Milerel.API.Generated.List class. 
    Public Sub New()
        ' Only defers to the base constructor; this class sets no state of its own here.
        MyBase.New() 
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers straight to the base without
    ''' checking them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId) 
    End Sub

    ''' <summary>
    ''' Creates the collection under a given name beneath a parent business object; InitializeClass
    ''' keeps that name if it is not empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject) 
    End Sub

    ''' <summary>
    ''' VB does not inherit constructors, so this signature must be declared on this type for
    ''' serialized instances to be rebuilt through the base.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context) 
    End Sub

    Protected Overrides Sub InitializeClass() 
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty name is replaced, so a name passed to the (Name, ParentObject) constructor
        ' survives initialization.
        If Me.Name.Length = 0 Then
            Me.Name = "ApplicationIMSRoles"
        End If 
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.Milerel
        Me._List = GetType(ApplicationIMSRoles)
        ' _ListType is resolved from _List, so _List must be assigned first; the same order holds
        ' for _Item before _ItemType.
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(ApplicationIMSRole)
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ' Summary:
    '     Gets a Milerel.API.Generated.Item from this Milerel.API.Generated.List at
    '     the specified index or Nothing if the index is out of bounds.
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationIMSRole
        Get
            ' An out-of-range index yields Nothing instead of an exception: with Count = 3, index
            ' 2 returns the last item, while 3 or -1 return Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                Return MyBase.Item(nIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property
    
    ' Summary:
    '     Searches for an element that matches the conditions defined by the specified
    '     predicate, and returns the first occurrence within the entire Milerel.API.Generated.List.
    '     
    ' Returns:
    '     The first Milerel.API.Generated.Item that matches the conditions defined by
    '     the specified predicate, if found; otherwise, Nothing.
    Public Function Find(ByVal Match As Predicate(Of ApplicationIMSRole)) As ApplicationIMSRole
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationIMSRole))")
        ' A null predicate is rejected before Expand is called, so no loading happens for bad
        ' input.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' Searches the collection returned by Expand(), not only the items already held, and
        ' FirstOrDefault gives Nothing when no element matches.
        Return (From obj As ApplicationIMSRole In Expand() Where Match(obj)).FirstOrDefault()
    End Function
    
    ' Summary:
    '     Retrieves all the elements that match the conditions defined by the specified
    '     predicate.
    '     
    ' Returns:
    '     A System.Collections.Generic.List`1 containing all the elements that match the
    '     conditions defined by the specified predicate, if found; otherwise, an empty
    '     System.Collections.Generic.List`1.
    Public Function FindAll(ByVal Match As Predicate(Of ApplicationIMSRole)) As List(Of ApplicationIMSRole)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationIMSRole))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' ToList always builds a new list, so a search with no match returns an empty list, never
        ' Nothing.
        Return (From obj As ApplicationIMSRole In Expand() Where Match(obj)).ToList()
    End Function
    
    ' Summary:
    '     Expands the List for the current column list and filter
    Public Shadows Function Expand() As ApplicationIMSRoles
        ' Shadows hides the base overload so callers get the typed ApplicationIMSRoles; the base
        ' result is converted to that type on return.
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return MyBase.Expand
    End Function

    ' Summary:
    '     Expands the list for the current column list and specified filter
    Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationIMSRoles
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        ' The filter is passed unchanged to the base, which applies it with the current column
        ' list.
        Return MyBase.Expand(newFilter)
    End Function

    ' Summary:
    '     Expands the list for the specified filter. This signature is useful when you
    '     wish to control column loading and you don't want those settings cleared by
    '     a call to Expand
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationIMSRoles
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is forwarded as given; this overload keeps column-loading settings that
        ' the plain Expand would clear.
        Return MyBase.Expand(newFilter, append)
    End Function

    ' Summary:
    '     Fill:  Load all members of the application IMS Roles collection
    Public Overridable Overloads Sub Fill(ByVal IMSRole As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal IMSRole As String)")
        ' Resetting first drops any earlier criteria, so the load is limited to the one role
        ' alone. For example, Fill("X") loads with only IMSRole = "X" in the filter.
        Me.Filter.Reset()
        ' IMSRole is the only column with a KeyPosition in the schema, so this criterion covers
        ' the whole key.
        Me.Filter.Add("IMSRole", IMSRole)
        Me.Fill()
    End Sub

    ' Summary:
    '     Adds an item of type Milerel.API.Generated.Item or a derived type to the collection
    Public Overridable Overloads Function Add(ByVal Item As ApplicationIMSRole) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationIMSRole)")
        ' The base call does the adding; this overload only adds logging and an index result.
        MyBase.Add(Item)
        ' The index is computed as Count - 1 after the add, which is the position of the last
        ' element; adding to a list of 4 returns 4.
        Return Count - 1
    End Function

    ' Summary:
    '     Creates a new Item and adds it to this collection automatically
    Public Overridable Overloads Function Add() As ApplicationIMSRole
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base creates the new item and attaches it to this collection; this overload only
        ' gives it the typed return.
        Return MyBase.Add()
    End Function

    ' Summary:
    '     Removes the supplied Item from this list
    Public Overridable Overloads Sub Remove(ByVal Item As ApplicationIMSRole)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationIMSRole)")
        ' Removal is delegated to the base with no extra checks.
        MyBase.Remove(Item)
    End Sub

    ' Summary:
    '     Initializes the definition for this object.
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "") 
        ' Builds one Schema for the table, adding one property-info object per column in
        ' alphabetical order, and registers it only after all columns are added.
        _logger.Debug("Entering InitializeSchema")
        Dim s As New Schema()
        ' An empty or Nothing argument falls back to the default, so passing "" equals omitting
        ' the argument; the fallback reads _List.FullName, which InitializeClass sets.
        If Not String.IsNullOrEmpty(strFullName) Then	
            s.Name = strFullName
        Else
            s.Name = Me._List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then	
            s.ItemCaption = strItemCaption
        Else
            s.ItemCaption = "Application IMS Role"
        End If
        s.TableName = "APP_IMS_ROLE"
        s.UsePrimarySearchGroup = true
        s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' These variables are reused for each column, but each block assigns a New instance first,
        ' so every column added to the schema is a distinct object.
        Dim pi As BooleanValuePropertyInfo
        Dim piString As StringValuePropertyInfo
        Dim piDate As DateValuePropertyInfo
        Dim piLong As LongValuePropertyInfo
        Dim piInteger As IntegerValuePropertyInfo

        pi = New BooleanValuePropertyInfo()
        With pi
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Active"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' New rows start as active unless a value is supplied.
            .DefaultValue =  True 
        End With
        s.Add(pi)
        piString = New StringValuePropertyInfo()
        With piString
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            ' AddedBy is required and holds at most 20 characters, matching the USER_ID type
            ' reference also used by ChangedBy.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        s.Add(piString)
        piDate = New DateValuePropertyInfo()
        With piDate
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' DateTime.Today.Date is evaluated once, when the schema is built, so rows created on
            ' a later day still get the build-day default.
            .DefaultValue =  DateTime.Today.Date 
        End With
        s.Add(piDate)
        piString = New StringValuePropertyInfo()
        With piString
            .Name = "AlternateText"
            .ColumnName = "ALTERNATE_TEXT"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PARAGRAPH"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 5
        End With
        s.Add(piString)
        piString = New StringValuePropertyInfo()
        With piString
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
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
        s.Add(piString)
        ' Unlike AddedOn, ChangedOn is neither required nor defaulted, so new rows may leave it
        ' empty.
        piDate = New DateValuePropertyInfo()
        With piDate
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        s.Add(piDate)
        piString = New StringValuePropertyInfo()
        With piString
            .Name = "Command"
            .ColumnName = "COMMAND"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Command"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            ' Stored as a string of up to 2000 characters under the SQLSTATEMENT type reference.
            .TypeRef = "SQLSTATEMENT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 2000
        End With
        s.Add(piString)
        piLong = New LongValuePropertyInfo()
        With piLong
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' ConcurrencyId defaults to 0 and is bounded to plus or minus 999999999999, twelve
            ' digits, which fits easily within Long.
            .DefaultValue = 0
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        s.Add(piLong)
        piString = New StringValuePropertyInfo()
        With piString
            .Name = "Description"
            .ColumnName = "DESCRIPTION"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "IMS Role Description"
            .IsValueType = True
            ' Description is one of the required columns, limited to 100 characters.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_SHORT"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 100
        End With
        s.Add(piString)
        piInteger = New IntegerValuePropertyInfo()
        With piInteger
            .Name = "DisplayOrder"
            .ColumnName = "DISPLAY_ORDER"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Display Order"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' DisplayOrder defaults to 0 and must lie between 0 and 999, so a value of 1000 falls
            ' outside the allowed range.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999
        End With
        s.Add(piInteger)
        piString = New StringValuePropertyInfo()
        With piString
            .Name = "ImageFileName"
            .ColumnName = "IMAGE_FILE_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Icon"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FILE_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 40
        End With
        s.Add(piString)
        piString = New StringValuePropertyInfo()
        With piString
            .Name = "IMSRole"
            .ColumnName = "IMS_ROLE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "IMS Role ID"
            .IsValueType = True
            .IsRequired = True
            ' IsReadOnly.OnUpdate lets the key be set when a row is inserted but not changed on
            ' later updates.
            .IsReadOnly.OnUpdate = True
            ' KeyPosition 1 marks IMSRole as the first, and in this schema the only, key column.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
        End With
        s.Add(piString)

        piString = New StringValuePropertyInfo()
        With piString
            .Name = "TooltipText"
            .ColumnName = "TOOLTIP_TEXT"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Tool Tip"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LONG_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' TooltipText allows up to 255 characters under the LONG_DESCRIPTION type reference.
            .MaxLength = 255
        End With
        s.Add(piString)

        ' The schema is registered only after every column is added, so it is complete when it
        ' joins Schemas.
        Me.Schemas.Add(s)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ' Summary:
    '     Gets the property descriptors of the item type
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Resolves the concrete item type first, so the descriptors describe that resolved type
        ' rather than ApplicationIMSRole itself.
        Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationIMSRole))
        ' FlattenHierarchy lets a public shared PropertyDescriptors method declared on a base
        ' class of the item type be found as well.
        Dim mi As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then
            ' Without such a method, the standard TypeDescriptor reflection over the item type
            ' supplies the descriptors.
            Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
        Else
            ' The method is shared, so it is invoked with no instance and no arguments, and its
            ' result is cast to the descriptor collection.
            Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace

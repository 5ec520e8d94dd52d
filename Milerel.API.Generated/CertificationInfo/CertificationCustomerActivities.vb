' Provides a typed, data-bindable collection of CertificationCustomerActivity items on top of
' BusinessObjectCollection, mostly by casting base results to the item and collection types.
' InitializeClass records the collection and item types and resolves their concrete API types.
' InitializeSchema then builds one Schema that maps each property to a CRT_CUS_ACTIVITY column,
' with key positions, length or value ranges and code lookups. InitializeSchema reads _List for
' its default name, so it depends on InitializeClass having run. Fill loads rows by setting a
' filter on all seven key properties. Find and FindAll search the expanded collection, and
' PropertyDescriptors hands data binding the item type's own descriptors.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Generated.CertificationInfo
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo

Namespace CertificationInfo
''' <summary>
''' ListBindable(True) marks the collection as a list that binding controls may bind to as a whole,
''' alongside the Bindable and Serializable attributes.
''' </summary>
<Serializable()> _
<Description("CertificationCustomerActivities")> _
<Bindable(True)> _
<ComponentModel.ListBindableAttribute(True)> _
Public Class CertificationCustomerActivities
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance; each public member writes a debug entry through it
    ''' before doing its work.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Forwards the three identifiers unchanged to the base constructor; the class declares no
    ''' instance fields of its own to set.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="Name">Name of the object</param>
    ''' <param name="ParentObject">Parent object</param>
    Public Sub New(Name As String, ParentObject As BusinessObject)
        ' Used when the collection is created as a named child of another business object; both
        ' arguments go straight to the base.
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Standard deserialization constructor signature; the class has no instance fields, so
    ''' everything restored comes from the base.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Initializes the object's properties
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The default name applies only when the name is empty, so a name supplied through the
        ' Name and ParentObject constructor is kept.
        If Me.Name.Length = 0 Then Me.Name = "CertificationCustomerActivities"
        Me.MilerelNamespace = NamespaceEnum.CertificationInfo
        ' _List and _Item hold the declared types, and _ListType and _ItemType the API types
        ' resolved from them. InitializeSchema later uses _List.FullName as its default schema
        ' name.
        _List = GetType(CertificationCustomerActivities)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(CertificationCustomerActivity)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Retrieves the item at the specified array index.  Named property override.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CertificationCustomerActivity
        Get
            ' An out-of-range index returns Nothing instead of throwing; with Count = 3, both
            ' nIndex = 3 and nIndex = -1 yield Nothing. Because the non-short-circuit And is used,
            ' both comparisons are always evaluated, which is harmless here.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' DirectCast throws InvalidCastException if the base holds an element that is not
                ' a CertificationCustomerActivity.
                Return DirectCast(MyBase.Item(nIndex), CertificationCustomerActivity)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Find
    ''' </summary>
    ''' <param name="Match">Match</param>
    Public Overloads Function Find(ByVal Match As Predicate(Of CertificationCustomerActivity)) As CertificationCustomerActivity
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CertificationCustomerActivity))")
        ' A null predicate is rejected before any expansion work is done.
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the result of Expand() rather than over this instance directly, so
        ' each call repeats whatever expansion the base performs. Every element is cast to the
        ' item type. FirstOrDefault stops at the first match and returns Nothing when none
        ' matches.
        Return Expand().
            Select(Of CertificationCustomerActivity)(Function(ByVal obj As BusinessObject) DirectCast(obj, CertificationCustomerActivity)).
            Where(Function(obj) Match(obj)).
            FirstOrDefault()
    End Function


    ''' <summary>
    ''' FindAll
    ''' </summary>
    ''' <param name="Match">Match</param>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of CertificationCustomerActivity)) As List(Of CertificationCustomerActivity)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CertificationCustomerActivity))")
        If (Match Is Nothing) Then
            Throw New ArgumentNullException("Match")
        End If

        ' Follows the same path as Find but evaluates every element. It returns a new List, which
        ' is empty rather than Nothing when nothing matches.
        Return Expand().
            Select(Of CertificationCustomerActivity)(Function(ByVal obj As BusinessObject) DirectCast(obj, CertificationCustomerActivity)).
            Where(Function(obj) Match(obj)).
            ToList()
    End Function

    ''' <summary>
    ''' Typed wrapper for the base expansion. The cast succeeds only if the base returns an instance
    ''' of this collection type; otherwise InvalidCastException is raised.
    ''' </summary>
    Public Overloads Function Expand() As CertificationCustomerActivities
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), CertificationCustomerActivities)
    End Function

    ''' <summary>
    ''' Same typed wrapper, passing the caller's filter through to the base unchanged.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter) As CertificationCustomerActivities
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), CertificationCustomerActivities)
    End Function

    ''' <summary>
    ''' Passes both the filter and the append flag through unchanged, then applies the same cast.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CertificationCustomerActivities
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), CertificationCustomerActivities)
    End Function

    ''' <summary>
    ''' Fill.  Named parameters fill override
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CertificationCode As String, ByVal MasterCustomerId As String, ByVal SubcustomerId As Integer, ByVal ApplicationDate As Date, ByVal CertificationActivityCode As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String,ByVal MasterCustomerId As String,ByVal SubcustomerId As Integer,ByVal ApplicationDate As Date,ByVal CertificationActivityCode As String)")
        ' Resetting first keeps criteria from an earlier fill from combining with the new ones.
        Me.Filter.Reset()
        ' The seven filters are added in KeyPosition order 1 to 7 (OrganizationId,
        ' OrganizationUnitId, CertificationCode, MasterCustomerId, SubcustomerId, ApplicationDate,
        ' CertificationActivityCode). Each filter name matches a property Name in
        ' InitializeSchema, so the filter spans the full key.
        Me.Filter.Add("OrganizationId", OrganizationId)
        Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Me.Filter.Add("CertificationCode", CertificationCode)
        Me.Filter.Add("MasterCustomerId", MasterCustomerId)
        Me.Filter.Add("SubcustomerId", SubcustomerId)
        Me.Filter.Add("ApplicationDate", ApplicationDate)
        Me.Filter.Add("CertificationActivityCode", CertificationActivityCode)
        ' The parameterless base Fill runs with the filter built above.
        Me.Fill()
    End Sub

    ''' <summary>
    ''' Add
    ''' </summary>
    ''' <param name="Item">An instance of a CertificationInfo.CertificationCustomerActivity object to add to the collection</param>
    ''' <returns>The index where the instance was added to the collection</returns>
    Public Overridable Shadows Function Add(ByVal Item As CertificationCustomerActivity) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.CertificationCustomerActivity)")
        MyBase.Add(Item)
        ' The returned index is the count after the add minus one. For example, with 4 items
        ' before the add there are 5 after, and the method returns 4.
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Add.  Named Method override
    ''' </summary>
    ''' <returns>An instance of a CertificationInfo.CertificationCustomerActivity object</returns>
    Public Overridable Shadows Function Add() As CertificationCustomerActivity
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base creates the new element; the cast requires it to be a
        ' CertificationCustomerActivity.
        Return DirectCast(MyBase.Add(), CertificationCustomerActivity)
    End Function

    ''' <summary>
    ''' Remove
    ''' </summary>
    ''' <param name="Item">An instance of a CertificationInfo.CertificationCustomerActivity object to remove from the collection</param>
    Public Overridable Shadows Sub Remove(ByVal Item As CertificationCustomerActivity)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.CertificationCustomerActivity)")
        ' Forwards to the base; this wrapper only narrows the parameter type.
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' InitializeSchema
    ''' Add Property infos to this method.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        ' A new Schema is built on each call and appended to Schemas at the end, so calling this
        ' twice adds two schemas.
        Dim objSchema As New Milerel.API.Core.Schema

        ' A caller-supplied name wins; otherwise the full name of _List is used, which requires
        ' InitializeClass to have set _List first.
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            objSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "Certification Customer Activity"
        End If

        ' Maps the collection onto the CRT_CUS_ACTIVITY table as a table object and turns on the
        ' primary search group.
        objSchema.TableName = "CRT_CUS_ACTIVITY"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        ' OrganizationId is key position 1: a non-Unicode string of 0 to 8 characters, stored
        ' unchanged in case.
        Dim objPropInfoOrganizationId As New StringValuePropertyInfo

        With objPropInfoOrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With

        objSchema.Add(objPropInfoOrganizationId)

        ' OrganizationUnitId is key position 2 and shares the same limits and TypeRef as
        ' OrganizationId.
        Dim objPropInfoOrganizationUnitId As New StringValuePropertyInfo
        With objPropInfoOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With

        objSchema.Add(objPropInfoOrganizationUnitId)

        ' MasterCustomerId is key position 4; its upper length is not fixed in this code.
        Dim objPropInfoMasterCustomerId As New StringValuePropertyInfo
        With objPropInfoMasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' The maximum length is read from the cached application parameter
            ' CUS/CUSTOMER_ID_LENGTH, using a new BusinessContext, each time the schema is built.
            ' Changing that setting therefore changes validation without code changes.
            .MaxLength = GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With

        objSchema.Add(objPropInfoMasterCustomerId)

        ' SubcustomerId is key position 5, an integer bounded to 0 through 999 inclusive.
        Dim objPropInfoSubcustomerId As New IntegerValuePropertyInfo
        With objPropInfoSubcustomerId
            .Name = "SubcustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subcustomer Id"
            .IsValueType = True
            .KeyPosition = 5
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999
        End With

        objSchema.Add(objPropInfoSubcustomerId)

        ' RegistrationDate has no KeyPosition, so it is an ordinary column outside the key.
        Dim objPropInfoRegistrationDate As New DateValuePropertyInfo
        With objPropInfoRegistrationDate
            .Name = "RegistrationDate"
            .ColumnName = "REGISTRATION_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Registration Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With

        objSchema.Add(objPropInfoRegistrationDate)

        Dim objPropInfoCertificationActivityDate As New DateValuePropertyInfo
        With objPropInfoCertificationActivityDate
            .Name = "CertificationActivityDate"
            .ColumnName = "CRT_ACTIVITY_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Certification Activity Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With

        objSchema.Add(objPropInfoCertificationActivityDate)

        ' Comments is limited to 50 non-Unicode characters.
        Dim objPropInfoComments As New StringValuePropertyInfo
        With objPropInfoComments
            .Name = "Comments"
            .ColumnName = "COMMENTS"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With

        objSchema.Add(objPropInfoComments)

        ' AddedBy and ChangedBy both map to 20-character user-id columns.
        Dim objPropInfoAddedBy As New StringValuePropertyInfo
        With objPropInfoAddedBy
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
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With

        objSchema.Add(objPropInfoAddedBy)

        ' AddedOn is the only date here given a default value.
        Dim objPropInfoAddedOn As New DateValuePropertyInfo
        With objPropInfoAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The default is App.ServerDateTime.Date, taken once when the schema is built, with
            ' the time of day dropped. For example, a server time of 14:35 gives midnight of that
            ' same day.
            .DefaultValue = App.ServerDateTime.Date
        End With

        objSchema.Add(objPropInfoAddedOn)

        Dim objPropInfoChangedBy As New StringValuePropertyInfo
        With objPropInfoChangedBy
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
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With

        objSchema.Add(objPropInfoChangedBy)

        Dim objPropInfoChangedOn As New DateValuePropertyInfo
        With objPropInfoChangedOn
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

        objSchema.Add(objPropInfoChangedOn)

        ' ConcurrencyId is a Long that defaults to 0 and is bounded from 0 to 999999999999, twelve
        ' nines, which exceeds the Integer range and so needs Long.
        Dim objPropInfoConcurrencyId As New LongValuePropertyInfo
        With objPropInfoConcurrencyId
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
            .MinValue = 0
            .MaxValue = 999999999999
        End With

        objSchema.Add(objPropInfoConcurrencyId)

        ' ApplicationDate is key position 6. The schema add order (1, 2, 4, 5, later 6, 3, 7)
        ' differs from the KeyPosition numbering, whereas Fill adds its filters in numeric key
        ' order.
        Dim objPropInfoApplicationDate As New DateValuePropertyInfo
        With objPropInfoApplicationDate
            .Name = "ApplicationDate"
            .ColumnName = "APPLICATION_DATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Application Date"
            .IsValueType = True
            .KeyPosition = 6
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
        End With

        objSchema.Add(objPropInfoApplicationDate)

        ' CertificationCode is key position 3 and a code resolved through the
        ' CertificationCodeLookup code list. Its two lookup parameters name other properties of
        ' this schema, OrganizationId and OrganizationUnitId, and are flagged True.
        Dim objPropInfoCertificationCode As New CodePropertyInfo
        With objPropInfoCertificationCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeList
            .LookupName = "CertificationCodeLookup"
            .Name = "CertificationCode"
            .ColumnName = "CERTIFICATION_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Certification Code"
            .IsValueType = True
            .KeyPosition = 3
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("OrganizationId", "OrganizationId", True))
            .Parameters.Add(New CodeParameter("OrganizationUnitId", "OrganizationUnitId", True))
        End With

        objSchema.Add(objPropInfoCertificationCode)

        ' CertificationActivityCode is key position 7 and uses AppCodeLookup. Unlike
        ' CertificationCode, its lookup parameters carry the literal values CRT and ACTIVITY and
        ' are flagged False.
        Dim objPropInfoCertificationActivityCode As New CodePropertyInfo
        With objPropInfoCertificationActivityCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeList
            .LookupName = "AppCodeLookup"
            .Name = "CertificationActivityCode"
            .ColumnName = "CRT_ACTIVITY_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Certification Activity Code"
            .IsValueType = True
            .KeyPosition = 7
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "CRT", False))
            .Parameters.Add(New CodeParameter("Type", "ACTIVITY", False))
        End With

        objSchema.Add(objPropInfoCertificationActivityCode)


        'Make sure the code below is always at the end of this method.
        Me.Schemas.Add(objSchema)

        _logger.Debug("Exiting InitializeSchema")

    End Sub


    ''' <summary>
    ''' PropertyDescriptors
    ''' </summary>
    ''' <returns>A PropertyDescriptorCollection</returns>
    ''' <remarks>Used for data binding objects to controls</remarks>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        ' Descriptors come from the concrete API item type rather than from this collection, so
        ' bound controls show item columns.
        Dim objType As Type = App.GetAPITypeForInterface(GetType(CertificationCustomerActivity))

        ' The lookup accepts a public static PropertyDescriptors method that is declared on the
        ' type or inherited (FlattenHierarchy).
        Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' Without such a method, the standard TypeDescriptor properties of the concrete type are
        ' returned.
        If objMethod Is Nothing Then Return TypeDescriptor.GetProperties(objType)
        ' The method is invoked as static with no arguments, so it must be parameterless;
        ' otherwise Invoke throws a TargetParameterCountException.
        Return DirectCast(objMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)

    End Function

End Class
End Namespace

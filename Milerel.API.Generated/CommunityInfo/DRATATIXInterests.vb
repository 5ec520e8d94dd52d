' Defines a strongly typed collection of interest records stored in table USR_Y_INTEREST, keyed by
' master customer id, sub customer id and interest id. InitializeClass records the declared list
' and item types and the runtime types resolved from them, and InitializeSchema maps every
' property to its column with lengths, ranges, defaults and a code lookup. Fill loads one record
' by resetting the filter to the three key values and then calling the base Fill. Find and FindAll
' first call Expand and then test the predicate against each element of the collection it returns.
' PropertyDescriptors uses reflection to ask the runtime item type for its descriptors.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports TIMSS.Security
Imports TIMSS.Enumerations
Imports TIMSS.Constants
Imports Milerel.Logging
Namespace CommunityInfo
<Serializable(), _
 Description("DRATATIXInterests"), _
 Bindable(True), _
 ListBindable(True)> _
Public Class DRATATIXInterests
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance; each method writes Debug entries to it on entry,
    ''' and a few also on exit.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"

    ''' <summary>
    ''' The constructors add nothing of their own and only forward their arguments to the matching
    ''' base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(Name As String, ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' This is the signature .NET serialization calls when it rebuilds an object whose type uses
    ''' custom serialization.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region "Initialize Class - Always Include"

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name that is already set is kept; the class name is used only when Name is empty.
        If Me.Name.Length = 0 Then Me.Name = "DRATATIXInterests"

        Me.MilerelNamespace = NamespaceEnum.CommunityInfo
        ' When InitializeSchema gets no full name, it names the schema from _List.FullName, so
        ' _List is the default schema name.
        _List = GetType(DRATATIXInterests)
        ' The list and item types are resolved through App.GetAPITypeForInterface, so the runtime
        ' types can differ from DRATATIXInterests and DRATATIXInterest.
        _ListType = App.GetAPITypeForInterface(_List)
        ' _Item keeps the declared item type, and _ItemType keeps whatever type App maps it to at
        ' runtime.
        _Item = GetType(DRATATIXInterest)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region "Collection Properties/Indexer - Always Include"

    Default Public ReadOnly Property Item(nIndex As Integer) As DRATATIXInterest
        Get
            ' An index outside 0 to Count-1 gives Nothing rather than an exception; with Count =
            ' 3, both -1 and 3 return Nothing. Callers must check for Nothing.
            If (nIndex >= 0) And (nIndex < Me.Count) Then
                Return MyBase.Item(nIndex)
            Else
                'Value is not a valid index. Return Null.
                Return Nothing
            End If
        End Get
    End Property

#End Region

#Region "Collection Helpers - Include if necessary"
    Public Function Find(Match As Predicate(Of DRATATIXInterest)) As DRATATIXInterest
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXInterest))")
        ' A null predicate is rejected before Expand is called.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Get candidate list.
        Dim list As DRATATIXInterests = Me.Expand
        ' FirstOrDefault returns the first match in collection order, or Nothing if no element
        ' matches.
        Return (From o In list Let obj As DRATATIXInterest = CType(o, DRATATIXInterest)
                Where Match(obj)
                Select obj).FirstOrDefault
    End Function

    Public Function FindAll(Match As Predicate(Of DRATATIXInterest)) As List(Of DRATATIXInterest)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXInterest))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Get candidate list.
        Dim list As DRATATIXInterests = Me.Expand
        ' ToList builds a new list, so a search with no matches gives an empty list rather than
        ' Nothing, and changes to that list do not affect this collection.
        Return (From o In list Let obj As DRATATIXInterest = CType(o, DRATATIXInterest)
                Where Match(obj)
                Select obj).ToList
    End Function

#End Region

#Region "Expand Methods - Always Include"

    ''' <summary>
    ''' Shadows hides the base Expand overloads so that callers get a DRATATIXInterests back; the
    ''' base call does all the work.
    ''' </summary>
    Public Shadows Function Expand() As DRATATIXInterests
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    Public Shadows Function Expand(newFilter As Filter) As DRATATIXInterests
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append flag goes to the base unchanged; this class does not decide whether results
    ''' replace or extend the current contents.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As DRATATIXInterests
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return MyBase.Expand(newFilter, append)
    End Function

#End Region

#Region "Fill methods - Always Include"

    Public Overridable Overloads Sub Fill(DRATATIXMasterCustomerId As String, DRATATIXSubCustomerId As Integer, DRATATIXInterestId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal DRATATIXMasterCustomerId As String,ByVal DRATATIXSubCustomerId As Integer,ByVal DRATATIXInterestId As Long)")
        ' Resetting first stops criteria left over from an earlier Fill from combining with the
        ' new key values.
        Me.Filter.Reset()
        ' The filter names must match the Name values the schema gives the key properties, or the
        ' filter will not line up with their columns.
        Me.Filter.Add("DRATATIXMasterCustomerId", DRATATIXMasterCustomerId)
        Me.Filter.Add("DRATATIXSubCustomerId", DRATATIXSubCustomerId)
        Me.Filter.Add("DRATATIXInterestId", DRATATIXInterestId)
        ' The parameterless Fill runs with the filter built just above.
        Me.Fill()
    End Sub

#End Region

#Region "Add and Remove Methods - Always include"

    Public Overridable Overloads Function Add(Item As DRATATIXInterest) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXInterest)")
        MyBase.Add(Item)
        ' The returned index assumes the base Add appends at the end; adding to a two-item
        ' collection returns 2.
        Return MyBase.Count - 1
    End Function

    Public Overridable Overloads Function Add() As DRATATIXInterest
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' Unlike the overload above, this one returns the new item that the base Add creates, not
        ' an index.
        Return MyBase.Add()
    End Function

    Public Overridable Overloads Sub Remove(Item As DRATATIXInterest)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXInterest)")
        MyBase.Remove(Item)
    End Sub

#End Region

    ''' <summary>
    ''' Builds a single Schema, adds every property in turn, and registers the schema only at the
    ''' end. The optional arguments override the default schema name and item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim newSchema As Schema = New Schema
        'If FullName is passed in, use it. Otherwise, use type full name.

        If Not (String.IsNullOrEmpty(strFullName)) Then
            newSchema.Name = strFullName
        Else
            newSchema.Name = Me._List.FullName
        End If

        If Not (String.IsNullOrEmpty(strItemCaption)) Then
            newSchema.ItemCaption = strItemCaption
        Else
            newSchema.ItemCaption = "Interest"
        End If

        newSchema.TableName = "USR_Y_INTEREST"
        ' The search-group flag is passed to the Schema and not used anywhere else here.
        newSchema.UsePrimarySearchGroup = True

        newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        'dratatix_master_customer_id string, key, 1
        Dim drataTixMasterCustomerIdPi As New StringValuePropertyInfo

        With drataTixMasterCustomerIdPi
            .Name = "DRATATIXMasterCustomerId"
            .ColumnName = "USR_MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            ' KeyPosition values 1, 2 and 3 give the order of the composite key: master customer
            ' id, sub customer id, interest id.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = AccessModifiers.Public

            .MinLength = 0
            ' The maximum length comes from the cached application parameter
            ' CUS/CUSTOMER_ID_LENGTH each time the schema is built, and CInt throws if that value
            ' is not numeric.
            .MaxLength = CInt(CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            .Capitalization = CapitalizationRuleEnum.NoChange

        End With

        newSchema.Add(drataTixMasterCustomerIdPi)

        'dratatix_sub_customer_id integer, key, 2
        Dim drataTixSubCustomerIdPi As New IntegerValuePropertyInfo

        With drataTixSubCustomerIdPi
            .Name = "DRATATIXSubCustomerId"
            .ColumnName = "USR_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Public

            .MinValue = 0
            ' The sub customer id is limited to 0 through 999.
            .MaxValue = 999
        End With

        newSchema.Add(drataTixSubCustomerIdPi)

        'dratatix_interest_id long, key, 3
        Dim drataTixInterestIdPi As New LongValuePropertyInfo

        With drataTixInterestIdPi
            .Name = "DRATATIXInterestId"
            .ColumnName = "USR_INTEREST_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Interest Id"
            ' The interest id is auto-numbered but not generated up front, so a new item has no
            ' final id until the number is assigned.
            .IsAutoNumbered = True
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = AccessModifiers.Public

            .MinValue = 0
            ' The 12-digit upper bound of 999999999999 is well within Long, but would overflow
            ' Integer.
            .MaxValue = 999999999999
        End With

        newSchema.Add(drataTixInterestIdPi)

        'dratatix_guest boolean
        Dim drataTixGuestPi As New BooleanValuePropertyInfo

        With drataTixGuestPi
            .Name = "DRATATIXGuest"
            .ColumnName = "USR_GUEST"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Customer"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public

        End With

        newSchema.Add(drataTixGuestPi)

        'dratatix_other boolean
        Dim drataTixOtherPi As New BooleanValuePropertyInfo

        With drataTixOtherPi
            .Name = "DRATATIXOther"
            .ColumnName = "USR_OTHER"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Other"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public

        End With

        newSchema.Add(drataTixOtherPi)

        'dratatix_comments string
        Dim drataTixCommentsPi As New StringValuePropertyInfo

        With drataTixCommentsPi
            .Name = "DRATATIXComments"
            .ColumnName = "USR_COMMENTS"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Comments"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public

            .MinLength = 0
            ' Comments are limited to 250 characters.
            .MaxLength = 250
        End With

        newSchema.Add(drataTixCommentsPi)

        'added_by string
        Dim addedByPi As New StringValuePropertyInfo

        With addedByPi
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
            ' AddedBy and ChangedBy both allow up to 20 characters.
            .MaxLength = 20
            .Capitalization = CapitalizationRuleEnum.NoChange
        End With

        newSchema.Add(addedByPi)

        'added_on datetime
        Dim addedOnPi As New DateValuePropertyInfo
        With addedOnPi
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

            ' The default is read once, when the schema is built, and keeps only the date part; a
            ' schema built at 14:30 defaults AddedOn to midnight of that day.
            .DefaultValue = App.ServerDateTime.Date

        End With

        newSchema.Add(addedOnPi)

        'changed_by string
        Dim changedByPi As New StringValuePropertyInfo

        With changedByPi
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

        newSchema.Add(changedByPi)

        'changed_on datetime
        Dim changedOnPi As New DateValuePropertyInfo
        ' Unlike AddedOn, ChangedOn has no default value.
        With changedOnPi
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

        newSchema.Add(changedOnPi)

        'concurrency_id long
        Dim concurrencyIdPi As New LongValuePropertyInfo

        With concurrencyIdPi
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

            ' The concurrency id starts at 0 and has the same 0 through 999999999999 range as the
            ' interest id.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
        End With

        newSchema.Add(concurrencyIdPi)

        ' Added custom properties
        'dratatix_interest_type string, enum
        Dim drataTixInterestTypePi As New CodePropertyInfo

        ' The interest type is a code property whose allowed values come from the AppCodeLookup
        ' application-parameter lookup, narrowed by the Subsystem USR and Type INTEREST_TYPE
        ' parameters added below.
        With drataTixInterestTypePi
            .LookupType = LookupEnums.LookupConfigType.ApplicationParameter
            .LookupName = "AppCodeLookup"
            .Name = "DRATATIXInterestType"
            .ColumnName = "USR_INTEREST_TYPE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Interest"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = AccessModifiers.Public

            .Parameters.Add(New CodeParameter("Subsystem", "USR", False))
            .Parameters.Add(New CodeParameter("Type", "INTEREST_TYPE", False))
        End With

        newSchema.Add(drataTixInterestTypePi)


        ' The schema is added only after all of its properties are in place, so this collection
        ' never holds a partly built schema.
        Me.Schemas.Add(newSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' The descriptors come from the runtime item type, which may differ from DRATATIXInterest.
        Dim t As Type = App.GetAPITypeForInterface(GetType(DRATATIXInterest))
        ' FlattenHierarchy lets the search also find a public Shared PropertyDescriptors method
        ' declared on a base class of the runtime type.
        Dim method = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If method Is Nothing Then
            'For Class that implements this method, class should have its own implementation Probably thru templates
            Return TypeDescriptor.GetProperties(t)
        End If

        ' The method is Shared, so it is invoked with no target and no arguments, and its result
        ' is cast to the collection type.
        Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)

    End Function

End Class
End Namespace

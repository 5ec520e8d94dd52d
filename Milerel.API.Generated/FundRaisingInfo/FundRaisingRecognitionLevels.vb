' Keeps a typed collection of fundraising recognition level business objects on top of
' BusinessObjectCollection, casting the base class's untyped results to
' FundRaisingRecognitionLevel and FundRaisingRecognitionLevels. InitializeClass records the list
' and item types and resolves them through [Global].App. InitializeSchema describes the
' FND_RECOGNITION_LEVEL table as one schema whose five-part key is organization, org unit,
' recognition structure, donor type and recognition level. Fill turns those same five key values
' into Filter entries before calling the base Fill. Find and FindAll search the collection that
' Expand() returns, not the items held at the moment.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace FundRaisingInfo
    ''' <summary>
    ''' The Serializable attribute and the constructor taking SerializationInfo and StreamingContext
    ''' go together for .NET runtime serialization; that constructor hands all reconstruction to the
    ''' base class.
    ''' </summary>
    <Serializable()> _
    <Description("FundRaisingRecognitionLevels")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class FundRaisingRecognitionLevels
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One shared logger serves every instance of this class; it is created once, when the type
        ''' is first used.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
        ''' <summary>
        ''' Every constructor only forwards its arguments to BusinessObjectCollection; setup
        ''' specific to this collection lives in the InitializeClass and InitializeSchema overrides.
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

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name passed to the (Name, ParentObject) constructor is kept; only an empty Name is
            ' replaced by the class name.
            If Name.Length = 0 Then Name = "FundRaisingRecognitionLevels"

            MilerelNamespace = NamespaceEnum.FundRaisingInfo

            ' _List and _Item hold the types declared in this code, while _ListType and _ItemType
            ' hold whatever GetAPITypeForInterface returns for them. InitializeSchema reads
            ' _List.FullName for its default schema name, so this must run before a schema is
            ' built without strFullName.
            _List = GetType(FundRaisingRecognitionLevels)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(FundRaisingRecognitionLevel)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region " Default Property Implementation "
        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing: with Count = 3, indexes 3 and
        ''' -1 both give Nothing. VB's And evaluates both comparisons, which is harmless here. The
        ''' DirectCast throws InvalidCastException if the base element is not a
        ''' FundRaisingRecognitionLevel.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As FundRaisingRecognitionLevel
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), FundRaisingRecognitionLevel)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region " Find Method "
        ''' <summary>
        ''' The debug line is written before the null check, so a null Match is still logged. Each
        ''' call runs Expand() again and casts every element. The first element the predicate
        ''' accepts is returned, or Nothing if none match or the expanded collection is empty.
        ''' </summary>
        Public Overloads Function Find(Match As Predicate(Of FundRaisingRecognitionLevel)) As FundRaisingRecognitionLevel
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingRecognitionLevel))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Dim businessObjects As FundRaisingRecognitionLevels = Expand()
            Return businessObjects.Select(Of FundRaisingRecognitionLevel)(Function(obj) DirectCast(obj, FundRaisingRecognitionLevel)). _
                Where(Function(obj As FundRaisingRecognitionLevel) Match.Invoke(obj)). _
                FirstOrDefault()
        End Function
#End Region

#Region " FindAll Method "
        ''' <summary>
        ''' Works like Find but collects every match into a new List. ToList never returns Nothing,
        ''' so no match gives an empty list.
        ''' </summary>
        Public Overloads Function FindAll(Match As Predicate(Of FundRaisingRecognitionLevel)) As List(Of FundRaisingRecognitionLevel)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingRecognitionLevel))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Dim businessObjects As FundRaisingRecognitionLevels = Expand()
            Return businessObjects.Select(Of FundRaisingRecognitionLevel)(Function(obj) DirectCast(obj, FundRaisingRecognitionLevel)). _
                Where(Function(obj As FundRaisingRecognitionLevel) Match.Invoke(obj)). _
                ToList()
        End Function
#End Region

#Region " Expand Method "
        ''' <summary>
        ''' Each Expand overload passes its arguments to the base Expand unchanged and casts the
        ''' result back to this collection type. The cast throws if the base returns a different
        ''' collection type.
        ''' </summary>
        Public Overloads Function Expand() As FundRaisingRecognitionLevels
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), FundRaisingRecognitionLevels)
        End Function

        Public Overloads Function Expand(newFilter As Filter) As FundRaisingRecognitionLevels
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), FundRaisingRecognitionLevels)
        End Function

        ''' <summary>
        ''' The append flag goes to the base Expand as given; this class does not interpret it.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As FundRaisingRecognitionLevels
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), FundRaisingRecognitionLevels)
        End Function
#End Region

#Region " Fill Method "

        ''' <summary>
        ''' Filter.Reset runs first so criteria from an earlier Fill or Expand cannot combine with
        ''' the new ones. The five Filter names match the Name values set in InitializeSchema, which
        ''' are key positions 1 to 5. The parameterless Fill then runs with the filter just built.
        ''' </summary>
        Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, RecognitionStructure As String, CustomerTypeCode As String, RecognitionLevelCode As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal RecognitionStructure As String,ByVal CustomerTypeCode As String,ByVal RecognitionLevelCode As String)")
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("RecognitionStructure", RecognitionStructure)
            Filter.Add("CustomerTypeCode", CustomerTypeCode)
            Filter.Add("RecognitionLevelCode", RecognitionLevelCode)
            Fill()
        End Sub
#End Region

#Region " Add Method "
        ''' <summary>
        ''' The returned index is not taken from the base call but derived from Count afterwards.
        ''' With two items already present, the new one is reported at index 2, which is right only
        ''' when the base Add puts the item at the end.
        ''' </summary>
        Public Overridable Overloads Function Add(Item As FundRaisingRecognitionLevel) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingRecognitionLevel)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new element itself; it is cast so callers get the typed item.
        ''' </summary>
        Public Overridable Overloads Function Add() As FundRaisingRecognitionLevel
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), FundRaisingRecognitionLevel)
        End Function
#End Region

#Region " Remove Method "
        Public Overridable Overloads Sub Remove(Item As FundRaisingRecognitionLevel)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingRecognitionLevel)")
            MyBase.Remove(Item)
        End Sub
#End Region

#Region " Schema Initialization "
        ''' <summary>
        ''' Builds one Schema and appends it to Schemas only after every property is added. A
        ''' Nothing or empty strFullName or strItemCaption falls back to _List.FullName and the
        ''' fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema As Schema = New Schema()

            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Fundraising Recognition Level"
            End If
            ' The schema is bound to this table name, marked as a table object, and set to use the
            ' primary search group.
            schema.TableName = "FND_RECOGNITION_LEVEL"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' ActiveFlag is a YES_NO boolean that defaults to True, so new rows start active
            ' unless changed.
            Dim _ActiveFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()

            With _ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = True
            End With

            schema.Add(_ActiveFlag)
            ' AddedBy is required while ChangedBy is not. Both are USER_ID strings of at most 20
            ' characters; the matching AddedOn and ChangedOn are plain datetime columns with no
            ' range limits.
            Dim _AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()

            With _AddedBy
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
                .MaxLength = 20
            End With

            schema.Add(_AddedBy)
            Dim _AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()

            With _AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With

            schema.Add(_AddedOn)
            Dim _ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()

            With _ChangedBy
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
                .MaxLength = 20
            End With

            schema.Add(_ChangedBy)
            Dim _ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()

            With _ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With

            schema.Add(_ChangedOn)
            ' ConcurrencyId is bounded from 0 to 999999999999, which is twelve nines, and has no
            ' default value.
            Dim _ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()

            With _ConcurrencyId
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
                .MinValue = 0
                .MaxValue = 999999999999
            End With

            schema.Add(_ConcurrencyId)
            ' MaximumAmount is optional with no default, while MinimumAmount is required and
            ' defaults to 0. Both use the AMOUNT type with the same range, 0 to 9999999999999.99
            ' (thirteen integer digits and two decimals).
            Dim _MaximumAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()

            With _MaximumAmount
                .Name = "MaximumAmount"
                .ColumnName = "MAX_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Maximum Amount"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 9999999999999.99D
            End With

            schema.Add(_MaximumAmount)
            Dim _MinimumAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()

            With _MinimumAmount
                .Name = "MinimumAmount"
                .ColumnName = "MIN_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Minimum Amount"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 9999999999999.99D
            End With

            schema.Add(_MinimumAmount)
            Dim _OrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' OrganizationId and OrganizationUnitId are key positions 1 and 2. Like every key
            ' column here they are required and read-only on update, so a saved row's key values
            ' cannot be edited.
            With _OrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With

            schema.Add(_OrganizationId)
            Dim _OrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()

            With _OrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With

            schema.Add(_OrganizationUnitId)
            Dim _RecognitionLevelCode As StringValuePropertyInfo = New StringValuePropertyInfo()

            ' RecognitionLevelCode is key position 5 even though it is declared before
            ' RecognitionStructure (position 3); the key order comes from KeyPosition, not from
            ' the order of the Add calls.
            With _RecognitionLevelCode
                .Name = "RecognitionLevelCode"
                .ColumnName = "RECOGNITION_LEVEL_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Recognition Level"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
                ' The pattern allows 1 to 24 word characters, which matches MaxLength: "GOLD_1"
                ' passes, while "GOLD 1" fails because of the space and an empty string fails the
                ' {1,24} bound.
                .ValidationExpression = "^([\w]{1,24})$"
            End With

            schema.Add(_RecognitionLevelCode)
            Dim _RecognitionStructure As StringValuePropertyInfo = New StringValuePropertyInfo()

            With _RecognitionStructure
                .Name = "RecognitionStructure"
                .ColumnName = "RECOGNITION_STRUCTURE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Recognition Structure"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 24
            End With

            schema.Add(_RecognitionStructure)
            ' The variable is named _TemplateCustomerTypeCode, but its Name is CustomerTypeCode.
            ' That matches the Filter key used by Fill and takes key position 4. Unlike the value
            ' properties, it is a Code property whose lookup is narrowed by the Subsystem "CUS"
            ' and Type "CUSTOMER_TYPE" parameters.
            Dim _TemplateCustomerTypeCode As CodePropertyInfo = New CodePropertyInfo()

            With _TemplateCustomerTypeCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "CustomerTypeCode"
                .ColumnName = "CUSTOMER_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Donor Type"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 4
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUSTOMER_TYPE", False))
            End With

            schema.Add(_TemplateCustomerTypeCode)
            Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region " PropertyDescriptors "
        ''' <summary>
        ''' This is Shared and needs no instance. It resolves the item interface to its API type,
        ''' then looks for a public static PropertyDescriptors method, including inherited statics
        ''' through FlattenHierarchy, and invokes it with no target or arguments. If no such method
        ''' exists, it falls back to TypeDescriptor.GetProperties on that resolved type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim _type As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingRecognitionLevel))
            Dim _method As Reflection.MethodInfo = _type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

            If (_method Is Nothing) Then
                Return TypeDescriptor.GetProperties(_type)
            Else
                Return DirectCast(_method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class
End Namespace

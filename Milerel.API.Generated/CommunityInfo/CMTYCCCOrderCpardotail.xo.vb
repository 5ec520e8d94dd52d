' Defines a bindable, serializable collection of DRATATIXCccOrderCpartDetail items that is mapped
' to the USR_Y_CCC_ORD_CPART_DETAIL table. InitializeClass records the collection and item types,
' and InitializeSchema then builds the column schema, marking four columns as the composite key
' that Fill turns into its filter. The typed members (Item, Find, FindAll, Expand, Add and Remove)
' wrap the base collection and cast its results to the item or collection type. A base result of
' any other type therefore surfaces as an InvalidCastException. Three extra properties keep plain
' values in fields declared in another partial declaration of this class, outside the schema.
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports System.ComponentModel

Namespace CommunityInfo

#Region " Business ObjectBase Classes "

    <Serializable>
    <Description("DRATATIXCccOrderCpartDetails")>
    <Bindable(True)> _
    <ListBindable(True)> _
    Partial Public Class DRATATIXCccOrderCpartDetails
        Inherits BusinessObjectCollection

        '---------------------------------------------------
        'logging attribute
        '---------------------------------------------------
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "

        '---------------------------------------------------
        'Default constructor
        '---------------------------------------------------
        Public Sub New()
            ' Leaves all setup to the base constructor, which is expected to call InitializeClass
            ' and InitializeSchema below.
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Passes the user, organization and organization-unit identifiers to the base
            ' unchanged; this class neither checks nor stores them itself.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub


        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' The Name given here is the one that InitializeClass keeps, because it only assigns
            ' the class name when Name is still empty.
            MyBase.New(Name, ParentObject)
        End Sub


        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Deserialization constructor required by the Serializable attribute; the base
            ' restores state from info.
            MyBase.New(info, context)
        End Sub

#End Region


#Region " IBusinessObject Implementation "

        '---------------------------------------------------
        'Class initialization - Called only from within the constructor
        '---------------------------------------------------
        Protected Overrides Sub InitializeClass()
            ' InitializeClass must run before InitializeSchema, because InitializeSchema falls
            ' back to _List.FullName when no strFullName is passed.
            _logger.Debug("Entering InitializeClass()")

            'set the Name
            If Name.Length = 0 Then Name = "DRATATIXCccOrderCpartDetails"

            'set the namespace
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo

            'determine the type indicator for the collection and its items
            _List = GetType(DRATATIXCccOrderCpartDetails)
            ' Resolves the concrete API type registered for the collection type, so the working
            ' type can differ from the declared one.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' The item type declared here must match the element type that Item, Find, FindAll and
            ' Add cast to, or those casts fail at run time.
            _Item = GetType(DRATATIXCccOrderCpartDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)


            _logger.Debug("Exiting InitializeClass()")
        End Sub

        '-------------------------------------------------------------
        'Return a strongly typed property from the base collection
        '-------------------------------------------------------------
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCccOrderCpartDetail
            Get
                ' Out-of-range indexes return Nothing instead of throwing; for example, with Count
                ' = 3, indexes 3 and -1 both yield Nothing and only 0 to 2 reach the base. And
                ' evaluates both sides, which is harmless here because both tests are plain
                ' comparisons.
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), DRATATIXCccOrderCpartDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        '-------------------------------------------------
        'Finds the first occurrence of the item using the provided Match function
        '-------------------------------------------------
        Public Function Find(ByVal Match As Predicate(Of DRATATIXCccOrderCpartDetail)) As DRATATIXCccOrderCpartDetail
            ' The call is logged before Match is validated, so a call that throws
            ' ArgumentNullException still leaves a debug entry.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCccOrderCpartDetail))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Searches the collection returned by Expand rather than Me directly, so the result
            ' depends on what the base expansion contains. FirstOrDefault returns Nothing when no
            ' element matches.
            Dim oCol As DRATATIXCccOrderCpartDetails = Expand()
            ' DirectCast throws InvalidCastException if any element isn't a
            ' DRATATIXCccOrderCpartDetail. An exception thrown by Match propagates unchanged.
            Return oCol.Select(Function(obj As BusinessObject) DirectCast(obj, DRATATIXCccOrderCpartDetail)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        '----------------------------------------------------
        'Finds all occurrences using the provided Match function
        '----------------------------------------------------
        Public Function FindAll(ByVal Match As Predicate(Of DRATATIXCccOrderCpartDetail)) As List(Of DRATATIXCccOrderCpartDetail)

            ' Mirrors Find, but it gathers every match instead of stopping at the first one.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCccOrderCpartDetail))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim oCol As DRATATIXCccOrderCpartDetails = Expand()
            ' Produces a new List in the collection's own order; with no matches the list is empty
            ' rather than Nothing, and changing the list does not change the collection.
            Return oCol.Select(Function(obj As BusinessObject) DirectCast(obj, DRATATIXCccOrderCpartDetail)).Where(Function(obj) Match(obj)).ToList()
        End Function


        '-------------------------------------------------
        'the following partial method overloads are being overridden to return the strongly-typed collection 
        '-------------------------------------------------
        Public Shadows Function Expand() As DRATATIXCccOrderCpartDetails
            _logger.Debug(BusinessContext, "Executing Expand()")

            ' Shadows the base Expand only to narrow the return type; DirectCast throws
            ' InvalidCastException if the base returns a different collection type.
            Return DirectCast(MyBase.Expand, DRATATIXCccOrderCpartDetails)
        End Function

        '----------------------------------------------
        'the following partial method overloads are being overridden to return the strongly-typed collection 
        '----------------------------------------------
        Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCccOrderCpartDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            ' Same narrowing as the parameterless overload; the filter is handed to the base
            ' unchanged.
            Return DirectCast(MyBase.Expand(newFilter), DRATATIXCccOrderCpartDetails)
        End Function

        '-----------------------------------------------
        'the following partial method overloads are being overridden to return the strongly-typed collection 
        '-----------------------------------------------
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCccOrderCpartDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            ' The append flag is forwarded as is; how it combines with existing items is decided
            ' by the base Expand.
            Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXCccOrderCpartDetails)
        End Function

        '-------------------------------------------------
        'Fill the collection based on the provided key values
        '-------------------------------------------------
        Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal, ByVal CmtParticipantId As Long, ByVal CmtSessionType As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal,ByVal CmtParticipantId As Long,ByVal CmtSessionType As String)")

            ' Clearing the filter first keeps earlier criteria from combining with the four key
            ' values added below.
            Filter.Reset()
            ' The four filter names and their order match the schema properties with KeyPosition 1
            ' to 4, so a single Fill call targets one composite key.
            Filter.Add("OrderNumber", OrderNumber)
            ' The numeric keys are turned into strings because the filter takes text values; for
            ' example, OrderLineNumber 2D becomes "2".
            Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
            Filter.Add("CmtParticipantId", CStr(CmtParticipantId))
            Filter.Add("CmtSessionType", CmtSessionType)

            ' Runs the base Fill with the filter built above, loading the rows that match all four
            ' keys.
            Fill()
        End Sub

        '-------------------------------------------------
        'Add ...specify the item to be added
        '-------------------------------------------------
        Public Overridable Shadows Function Add(ByVal Item As DRATATIXCccOrderCpartDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCccOrderCpartDetail)")

            ' The base add takes the item as given; the typed parameter is the only type check
            ' made here.
            MyBase.Add(Item)
            ' Returns Count - 1 taken after the add, which is the new item's index when the base
            ' appends it; for example, a collection of 3 items grows to 4 and the call returns 3.
            Return Me.Count - 1
        End Function

        '-------------------------------------------------
        'Add ...System will create an instance of the item to be added
        '-------------------------------------------------
        Public Overridable Shadows Function Add() As DRATATIXCccOrderCpartDetail
            ' Unlike Add(Item), this overload lets the base create and insert the new item, then
            ' returns it instead of an index.
            _logger.Debug(BusinessContext, "Executing Add()")

            ' The base creates the item, and the cast throws InvalidCastException unless it
            ' creates a DRATATIXCccOrderCpartDetail.
            Return DirectCast(MyBase.Add, DRATATIXCccOrderCpartDetail)
        End Function

        '-------------------------------------------------
        'Remove ...specify the item to be removed
        '-------------------------------------------------
        Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXCccOrderCpartDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCccOrderCpartDetail)")

            ' Removal is left entirely to the base; this override adds only the typed parameter
            ' and logging.
            MyBase.Remove(Item)
        End Sub

        '-------------------------------------------------
        'Schema initialization - called only from within the constructor
        '-------------------------------------------------
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds one schema that maps each property name to its database column, key position,
            ' limits and defaults.
            _logger.Debug("Entering InitializeSchema")

            'create a new schema
            Dim oSchema As New Schema

            'set the schema properties
            If Not String.IsNullOrEmpty(strFullName) Then
                ' A caller-supplied full name takes precedence; an empty string or Nothing both
                ' fall through to the type name.
                oSchema.Name = strFullName
            Else
                ' Depends on InitializeClass having already set _List; otherwise this line has no
                ' type to read.
                oSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                ' Default caption used when the caller supplies none; an empty string counts as
                ' none.
                oSchema.ItemCaption = "Cmt Y Ccc Order Cpart Detail"
            End If
            oSchema.TableName = "USR_Y_CCC_ORD_CPART_DETAIL"
            ' The schema is marked as a standard table and set to use the primary search group;
            ' how both settings are applied is decided by the Schema class.
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.StandardTable

            'create and configure each property (note that we reference the original column name from the database
            '   for each property on the object)
            Dim p As StringValuePropertyInfo
            ' Each variable holds one property definition and is added to the schema in
            ' declaration order, p through p15.
            Dim p1 As DecimalValuePropertyInfo
            Dim p2 As LongValuePropertyInfo
            Dim p3 As BooleanValuePropertyInfo
            Dim p4 As BooleanValuePropertyInfo
            Dim p5 As BooleanValuePropertyInfo
            Dim p6 As BooleanValuePropertyInfo
            Dim p7 As BooleanValuePropertyInfo
            Dim p8 As BooleanValuePropertyInfo
            Dim p9 As BooleanValuePropertyInfo
            Dim p10 As StringValuePropertyInfo
            Dim p11 As DateValuePropertyInfo
            Dim p12 As StringValuePropertyInfo
            Dim p13 As DateValuePropertyInfo
            Dim p14 As LongValuePropertyInfo
            Dim p15 As CodePropertyInfo
            p = New StringValuePropertyInfo
            With p
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                ' KeyPosition 1 to 4 (OrderNumber, OrderLineNumber, CmtParticipantId and
                ' CmtSessionType) together form the composite key; properties without a
                ' KeyPosition are not part of it.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Order numbers are limited to 10 characters, and an empty value passes the
                ' MinLength of 0.
                .MaxLength = 10
            End With
            oSchema.Add(p)
            p1 = New DecimalValuePropertyInfo
            With p1
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' The range allows 18 integer digits on either side of zero, which fits inside the
                ' Decimal type's range.
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            oSchema.Add(p1)
            p2 = New LongValuePropertyInfo
            With p2
                .Name = "CmtParticipantId"
                .ColumnName = "USR_PARTICIPANT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Participant Id"
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                ' Participant ids must not be negative and are capped at 12 digits, well below
                ' Long.MaxValue.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(p2)
            p3 = New BooleanValuePropertyInfo
            With p3
                .Name = "CmtMon"
                .ColumnName = "USR_MON"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Mon"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' Each weekday flag is defined the same way: a YES_NO Boolean that defaults to
                ' False, so a new row starts with no days selected.
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(p3)
            p4 = New BooleanValuePropertyInfo
            With p4
                .Name = "CmtTue"
                .ColumnName = "USR_TUE"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Tue"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(p4)
            p5 = New BooleanValuePropertyInfo
            With p5
                .Name = "CmtWed"
                .ColumnName = "USR_WED"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Wed"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(p5)
            p6 = New BooleanValuePropertyInfo
            With p6
                .Name = "CmtThurs"
                .ColumnName = "USR_THURS"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Thurs"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(p6)
            p7 = New BooleanValuePropertyInfo
            With p7
                .Name = "CmtFri"
                .ColumnName = "USR_FRI"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Fri"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(p7)
            p8 = New BooleanValuePropertyInfo
            With p8
                .Name = "CmtSat"
                .ColumnName = "USR_SAT"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Sat"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(p8)
            p9 = New BooleanValuePropertyInfo
            With p9
                .Name = "CmtSun"
                .ColumnName = "USR_SUN"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Sun"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            oSchema.Add(p9)
            p10 = New StringValuePropertyInfo
            With p10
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
                ' AddedBy and ChangedBy share the USER_ID type ref, a limit of 20 characters and
                ' the upper-case rule.
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(p10)
            p11 = New DateValuePropertyInfo
            With p11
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
                ' The default is read once, while the schema is built; Date drops the time, so new
                ' rows get midnight of the server date at that moment, not the moment they are
                ' created.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            oSchema.Add(p11)
            p12 = New StringValuePropertyInfo
            With p12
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
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(p12)
            p13 = New DateValuePropertyInfo
            With p13
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                ' ChangedOn has no default, unlike AddedOn.
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(p13)
            p14 = New LongValuePropertyInfo
            With p14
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
                ' ConcurrencyId starts at 0 and stays within 0 to 12 digits, like the participant
                ' id.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(p14)
            p15 = New CodePropertyInfo
            With p15
                ' CmtSessionType is a code property whose allowed values come from the
                ' ChildCareSessionTypeLookup business-object lookup rather than from min and max
                ' limits.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.BusinessObject
                .LookupName = "ChildCareSessionTypeLookup"
                .Name = "CmtSessionType"
                .ColumnName = "USR_SESSION_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Cmt Session Type"
                .IsValueType = True
                ' The last key part; it is the only key that is a code property rather than a
                ' plain value.
                .KeyPosition = 4
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(p15)

            'add the completed schema to the collection
            Schemas.Add(oSchema)


            ' The schema has been added to Schemas by this point, so later lookups by property or
            ' column name can find it.
            _logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

        ''' <summary>
        ''' Gives the property descriptors for the item type without needing an instance, for
        ''' binding the collection's columns.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            ' Uses the concrete API type registered for the item interface, so an override type's
            ' descriptors win over the declared item class.
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXCccOrderCpartDetail))
            ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
            ' class of that type be found as well.
            Dim memInfo As Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If (memInfo Is Nothing) Then
                ' Without such a method, the descriptors come from standard TypeDescriptor
                ' reflection over the resolved type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                ' The static method is invoked with no instance and no arguments, and its result
                ' is cast to PropertyDescriptorCollection.
                Return CType(memInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#Region " Add Schema Properties "

        'Add get/set methods to access each column that exists on the default property schema.  Syntax to access these
        '   properties will be:  Object.PropertyName
        '
        'Add Property Schema properties to this automatically generated object
        <Bindable(True)> _
        Public Overridable Property DRATATIXGenerateCalenderFlag As Boolean
            Get
                ' The value lives in a field declared in another partial declaration of this
                ' class; it is not part of the schema above, so Fill and the filter never touch
                ' it.
                Return _DRATATIXGenerateCalenderFlag
            End Get
            Set(ByVal value As Boolean)
                _DRATATIXGenerateCalenderFlag = value
            End Set
        End Property
        ''' <summary>
        ''' Declared as Integer, unlike the Decimal OrderLineNumber key in the schema; nothing in
        ''' this class copies values between the two.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXOrderLineNumber As Integer
            Get
                ' Starts at 0 until set, because the backing field has no initializer.
                Return _DRATATIXOrderLineNumber
            End Get
            Set(value As Integer)
                _DRATATIXOrderLineNumber = value
            End Set
        End Property
        <Bindable(True)> _
        Public Overridable Property DRATATIXOrderNumber As String
            Get
                ' Returns String.Empty before the first set, because the backing field is
                ' initialized to that value.
                Return _DRATATIXOrderNumber
            End Get
            Set(value As String)
                ' No length check is applied here, unlike the 10-character limit on the schema's
                ' OrderNumber property.
                _DRATATIXOrderNumber = value
            End Set
        End Property

#End Region


    End Class

#End Region

End Namespace

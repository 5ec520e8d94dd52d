' Holds a typed collection of MembershipDuesScheduleDetail records on top of
' BusinessObjectCollection, and describes how each record maps to the MBR_DUES_SCHEDULE_DETAIL
' table. InitializeClass records the collection and item types, and InitializeSchema later reads
' _List from it, so InitializeClass has to run first. The typed members (Item, Expand, Add,
' Remove) call the base class and cast its results to this collection's own types.
' Fill(ScheduleId, BasisFrom) replaces the shared Filter with the two key columns and then loads.
' Find and FindAll test their predicate against the collection returned by Expand(), not directly
' against this instance.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core

Namespace MembershipInfo

    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below, which hands the
    ''' saved state to the base class, while Bindable and ListBindable mark the collection as a
    ''' data-binding source.
    ''' </summary>
    <Serializable()> _
    <Description("MembershipDuesScheduleDetails")> _
    <ComponentModel.Bindable(True)> _
    <ComponentModel.ListBindable(True)> _
    Public Class MembershipDuesScheduleDetails
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared logger for all instances of the class. 
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Passes straight through to the base constructor; this class adds nothing of its own
        ''' here.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub 'New
        ''' <summary>
        ''' Passes the user, organization and organization unit ids through to the base constructor
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub 'New

        ''' <summary>
        ''' Creates a named collection under a parent business object; InitializeClass keeps a Name
        ''' given here, because it only fills in Name when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub 'New

        ''' <summary>
        ''' Deserialization constructor required by the Serializable attribute; all state is
        ''' restored by the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New

        ''' <summary>
        ''' Sets the identity fields the base collection uses to create items and to build the
        ''' schema. InitializeSchema reads _List afterwards, so this must run first.
        ''' </summary>
        Protected Overloads Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Supplies a default name only when none was given: New() ends up with
            ' "MembershipDuesScheduleDetails", while New("Details", parent) keeps "Details".
            If Name.Length = 0 Then
                Name = "MembershipDuesScheduleDetails"
            End If

            MilerelNamespace = NamespaceEnum.MembershipInfo
            ' _List and _Item hold the declared types, and _ListType and _ItemType hold whatever
            ' App.GetAPITypeForInterface returns for them.
            _List = GetType(MembershipDuesScheduleDetails)

            'This property should be set as final type eg Milerel.API.MyDerivedCollection'
            _ListType = App.GetAPITypeForInterface(_List)
            ' Item type for every element; the casts in Item, Find, FindAll and Add() all assume
            ' elements are MembershipDuesScheduleDetail.
            _Item = GetType(MembershipDuesScheduleDetail)

            ' This property should be set as final type eg Milerel.API.MyDerivedType'
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub 'InitializeClass
        ''' <summary>
        ''' Typed indexer that returns Nothing for an out-of-range index instead of throwing. With
        ''' Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MembershipDuesScheduleDetail
            Get
                ' Both bounds are evaluated by the non-short-circuit And; that is harmless here
                ' because neither side has a side effect.
                If (nIndex >= 0 And nIndex < Count) Then
                    ' The base item is cast directly, so an element of another type would raise
                    ' InvalidCastException here.
                    Return CType(MyBase.Item(nIndex), MembershipDuesScheduleDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Returns the first element for which Match is true, or Nothing when no element matches or
        ''' the collection is empty.
        ''' </summary>
        Public Overloads Function [Find](ByVal Match As Predicate(Of MembershipDuesScheduleDetail)) As MembershipDuesScheduleDetail
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MembershipDuesScheduleDetail))")
            ' A null predicate is rejected up front with ArgumentNullException naming "Match",
            ' before any Expand call is made.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection that Expand() returns, so what it finds depends
            ' on that result rather than only on the items currently held by Me.
            Dim obj As MembershipDuesScheduleDetails = Expand()
            ' Each element is cast before Match is called, and FirstOrDefault stops at the first
            ' hit, so later elements are never tested.
            Return ( From item In obj Select CType(item, MembershipDuesScheduleDetail) ).Where(Function(item) Match(item)).FirstOrDefault()
        End Function
        ''' <summary>
        ''' Returns every element for which Match is true, in collection order. ToList always builds
        ''' a new list, which is empty (not Nothing) when nothing matches.
        ''' </summary>
        Public Overloads Function [FindAll](ByVal Match As Predicate(Of MembershipDuesScheduleDetail)) As List(Of MembershipDuesScheduleDetail)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipDuesScheduleDetail))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' As in Find, the predicate runs over the result of Expand() rather than directly over
            ' this instance.
            Dim obj As MembershipDuesScheduleDetails = Expand()
            Return ( From item In obj Select CType(item, MembershipDuesScheduleDetail) ).Where(Function(item) Match(item)).ToList()
        End Function
         ''' <summary>
         ''' Shadows hides the base Expand so callers get this typed collection back. The CType will
         ''' throw if the base returns any other collection type.
         ''' </summary>
         Public Shadows Function Expand() As MembershipDuesScheduleDetails
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), MembershipDuesScheduleDetails)
        End Function
        ''' <summary>
        ''' Typed overload that forwards newFilter to the base Expand and casts the result.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As MembershipDuesScheduleDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), MembershipDuesScheduleDetails)
        End Function 'Expand
        ''' <summary>
        ''' Typed overload that forwards both newFilter and the append flag to the base Expand and
        ''' casts the result.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As MembershipDuesScheduleDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), MembershipDuesScheduleDetails)
        End Function 'Expand
        ''' <summary>
        ''' Loads the rows for one schedule and one minimum basis. ScheduleId and BasisFrom are the
        ''' schema's key positions 1 and 2, so this filters on the full key.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ScheduleId As String, BasisFrom As Decimal)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ScheduleId As String,ByVal BasisFrom As Decimal)")
            ' Reset discards any earlier criteria, so conditions added before this call do not
            ' narrow the load.
            Filter.Reset()
            Filter.Add("ScheduleId", ScheduleId)
            ' CStr turns the decimal into text using the current culture, for example 1500.5D
            ' becomes "1500.5" under an English culture.
            Filter.Add("BasisFrom", CStr(BasisFrom))
            ' Calls the parameterless Fill, which uses the Filter that was just rebuilt.
            Fill()
        End Sub

        ''' <summary>
        ''' Adds an existing item and returns Count - 1, the last index after the base add. A
        ''' collection that held two items returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(Item As MembershipDuesScheduleDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipDuesScheduleDetail)")
            MyBase.Add(Item)
            Return Count - 1
        End Function

        ''' <summary>
        ''' Lets the base class create and add a new element, then casts it to the item type.
        ''' </summary>
        Public Overridable Overloads Function Add() As MembershipDuesScheduleDetail
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), MembershipDuesScheduleDetail)
        End Function
        ''' <summary>
        ''' Typed pass-through to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(Item As MembershipDuesScheduleDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipDuesScheduleDetail)")
            MyBase.Remove(Item)
        End Sub

        'Override this to initialize the schema collection
        Protected Overloads Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            ' Builds the single schema that maps each property to a column of
            ' MBR_DUES_SCHEDULE_DETAIL, with its caption, whether it is required, its key position
            ' and its allowed range.
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Schema = New Schema()
            ' An empty or Nothing strFullName both fall back to _List.FullName, which
            ' InitializeClass must already have set.
            If (Not String.IsNullOrEmpty(strFullName)) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            ' Likewise, an empty or Nothing strItemCaption falls back to the fixed caption.
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Membership Dues Schedule Detail"
            End If

            objSchema.TableName = "MBR_DUES_SCHEDULE_DETAIL"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            'AddedBy, Type:USER_ID, Value Property 
            Dim ivf_AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Audit columns: AddedBy is the only one of the four (AddedBy, AddedOn, ChangedBy,
            ' ChangedOn) marked required, and both user-id columns are limited to 20 characters.
            With ivf_AddedBy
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

                .AccessModifier = AccessModifiers.Private

                .MaxLength = 20

            End With
            objSchema.Add(ivf_AddedBy)
            'AddedOn, Type:datetime, Value Property 
            Dim ivf_AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With ivf_AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"

                .AccessModifier = AccessModifiers.Private

            End With
            objSchema.Add(ivf_AddedOn)
            'AssociatesAllowed, Type:int, Value Property 
            Dim ivf_AssociatesAllowed As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            ' Whole-number count limited to the range 0 to 999 inclusive.
            With ivf_AssociatesAllowed
                .Name = "AssociatesAllowed"
                .ColumnName = "ASSOCIATES_ALLOWED"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Associates"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"

                .AccessModifier = AccessModifiers.Private

                .MinValue = 0
                .MaxValue = 999

            End With
            objSchema.Add(ivf_AssociatesAllowed)
            'BasisFrom, Type:AMOUNT, Value Property 
            Dim ivf_BasisFrom As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' Second key column after ScheduleId. It is required, offered for advanced search, and
            ' limited to 0 through 9999999999999.99 (13 integer digits and 2 decimals).
            With ivf_BasisFrom
                .Name = "BasisFrom"
                .ColumnName = "BASIS_FROM"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Min Basis"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"

                .AccessModifier = AccessModifiers.Private

                .MinValue = 0D
                .MaxValue = 9999999999999.99D

            End With
            objSchema.Add(ivf_BasisFrom)
            'BasisTo, Type:AMOUNT, Value Property 
            Dim ivf_BasisTo As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' Has the same range and search flag as BasisFrom but is not a key column. Nothing in
            ' this schema requires BasisTo to be at least BasisFrom.
            With ivf_BasisTo
                .Name = "BasisTo"
                .ColumnName = "BASIS_TO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Max Basis"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"

                .AccessModifier = AccessModifiers.Private

                .MinValue = 0D
                .MaxValue = 9999999999999.99D

            End With
            objSchema.Add(ivf_BasisTo)
            'ChangedBy, Type:USER_ID, Value Property 
            Dim ivf_ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With ivf_ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"

                .AccessModifier = AccessModifiers.Private

                .MaxLength = 20

            End With
            objSchema.Add(ivf_ChangedBy)
            'ChangedOn, Type:datetime, Value Property 
            Dim ivf_ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With ivf_ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"

                .AccessModifier = AccessModifiers.Private

            End With
            objSchema.Add(ivf_ChangedOn)
            'ConcurrencyId, Type:CONCURRENCY_ID, Value Property 
            Dim ivf_ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' Long value limited to 0 through 999999999999, or 12 digits.
            With ivf_ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"

                .AccessModifier = AccessModifiers.Private

                .MinValue = 0
                .MaxValue = 999999999999

            End With
            objSchema.Add(ivf_ConcurrencyId)
            'CumulativeFlag, Type:YES_NO, Value Property 
            Dim ivf_CumulativeFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            ' Boolean property whose TypeRef is YES_NO.
            With ivf_CumulativeFlag
                .Name = "CumulativeFlag"
                .ColumnName = "CUMULATIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cumulative"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"

                .AccessModifier = AccessModifiers.Private

            End With
            objSchema.Add(ivf_CumulativeFlag)
            'DuesAmount, Type:AMOUNT, Value Property 
            Dim ivf_DuesAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' DuesAmount, MaxAmount and MinAmount all default to 0 and allow negative values down
            ' to -9999999999999.99.
            With ivf_DuesAmount
                .Name = "DuesAmount"
                .ColumnName = "DUES_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Full Dues"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"

                .AccessModifier = AccessModifiers.Private

                .DefaultValue = 0
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D

            End With
            objSchema.Add(ivf_DuesAmount)
            'MaxAmount, Type:AMOUNT, Value Property 
            Dim ivf_MaxAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' Required, with the same signed range as DuesAmount; no rule here relates it to
            ' MinAmount.
            With ivf_MaxAmount
                .Name = "MaxAmount"
                .ColumnName = "MAX_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Max Adjust"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"

                .AccessModifier = AccessModifiers.Private

                .DefaultValue = 0
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D

            End With
            objSchema.Add(ivf_MaxAmount)
            'MinAmount, Type:AMOUNT, Value Property 
            Dim ivf_MinAmount As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' Required signed amount; no ordering against MaxAmount is enforced in this schema.
            With ivf_MinAmount
                .Name = "MinAmount"
                .ColumnName = "MIN_AMOUNT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Min Adjust"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"

                .AccessModifier = AccessModifiers.Private

                .DefaultValue = 0
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D

            End With
            objSchema.Add(ivf_MinAmount)
            'OrganizationId, Type:ORG, Value Property 
            Dim ivf_OrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' OrganizationId and OrganizationUnitId are required, limited to 8 characters, and
            ' marked read-only on update, so they can be set only when a record is added.
            With ivf_OrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"

                .AccessModifier = AccessModifiers.Private

                .MaxLength = 8

            End With
            objSchema.Add(ivf_OrganizationId)
            'OrganizationUnitId, Type:ORG, Value Property 
            Dim ivf_OrganizationUnitId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With ivf_OrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"

                .AccessModifier = AccessModifiers.Private

                .MaxLength = 8

            End With
            objSchema.Add(ivf_OrganizationUnitId)
            'Percentage, Type:PERCENTAGE_LONG, Value Property 
            Dim ivf_Percentage As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' Not required. Allows up to 6 integer digits and 8 decimals, from 0 through
            ' 999999.99999999.
            With ivf_Percentage
                .Name = "Percentage"
                .ColumnName = "PERCENTAGE"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Percentage"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PERCENTAGE_LONG"

                .AccessModifier = AccessModifiers.Private

                .MinValue = 0D
                .MaxValue = 999999.99999999D

            End With
            objSchema.Add(ivf_Percentage)
            'ScheduleId, Type:varchar, Value Property 
            Dim ivf_ScheduleId As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' First key column. It is required, read-only on update so it cannot change once a
            ' record exists, and limited to 12 characters.
            With ivf_ScheduleId
                .Name = "ScheduleId"
                .ColumnName = "SCHEDULE_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Schedule"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"

                .AccessModifier = AccessModifiers.Private

                .MaxLength = 12

            End With
            objSchema.Add(ivf_ScheduleId)
            'WriteoffTolerance, Type:PRICE, Value Property 
            Dim ivf_WriteoffTolerance As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
            ' Required, defaulting to 0, with a narrower signed range than the AMOUNT columns: 10
            ' integer digits instead of 13.
            With ivf_WriteoffTolerance
                .Name = "WriteoffTolerance"
                .ColumnName = "WRITEOFF_TOLERANCE"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "WO Limit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"

                .AccessModifier = AccessModifiers.Private

                .DefaultValue = 0
                .MinValue = -9999999999.99D
                .MaxValue = 9999999999.99D

            End With
            objSchema.Add(ivf_WriteoffTolerance)
            ' The schema is registered only after every property has been added.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub 'InitializeSchema

        ''' <summary>
        ''' Internally expose property reflection results to enable UI construction for CSLA binding
        ''' Returns reflection results of combined properties from base field definition type and this field list class
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the item type through the application first, so descriptors describe
            ' whatever type GetAPITypeForInterface returns for MembershipDuesScheduleDetail.
            Dim item_type As Type = App.GetAPITypeForInterface(GetType(MembershipDuesScheduleDetail))
            ' Looks for a public static PropertyDescriptors method, including inherited statics
            ' because of FlattenHierarchy.
            Dim _staticMethod As System.Reflection.MethodInfo = item_type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the item type has no such method, falls back to the standard TypeDescriptor
            ' properties of that type.
            If _staticMethod Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(item_type)
            Else
                ' Invokes the static method with no target and no arguments, then casts its result
                ' to PropertyDescriptorCollection.
                Return CType(_staticMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function 'PropertyDescriptors

    End Class

End Namespace

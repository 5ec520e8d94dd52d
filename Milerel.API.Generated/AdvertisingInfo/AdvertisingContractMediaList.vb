' Defines a bindable, serializable collection of AdvertisingContractMedia items over the
' ADV_CONTRACT_MEDIA table, built on the core BusinessObjectCollection. InitializeClass records
' the list and item types, and InitializeSchema builds a column map and adds it to Schemas. The
' map covers the key, contract id, media code, organization columns, description, audit columns
' and concurrency id. Typed wrappers over the base Expand, Add and Remove cast results to this
' list or its item type. Find and FindAll run a predicate over the expanded list.
' Fill(ContractMediaId) sets the shared Filter to one id condition before calling the
' parameterless Fill.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS

Namespace AdvertisingInfo
    ''' <summary>
    ''' Serializable, Bindable and ListBindable let the list take part in runtime serialization and
    ''' in data binding as a list source; the Description text matches the class name.
    ''' </summary>
    <Serializable> _
    <Description("AdvertisingContractMediaList")> _
    <Bindable(True), ListBindable(True)> _
    Public Class AdvertisingContractMediaList
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance; methods log on entry and, for the init methods,
        ''' on exit.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    
        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor; InitializeClass and
        ''' InitializeSchema supply the type and schema details.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Takes the user, organization and organization unit ids and hands them to the base
        ''' unchanged.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Used when the list hangs off a parent business object; a Name passed here survives
        ''' InitializeClass because that method only fills an empty Name.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Matches the constructor signature that the runtime's ISerializable deserialization
        ''' calls.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
		

        ''' <summary>
        ''' Sets the identity of the list: its Name, namespace, and the interface and resolved API
        ''' types for both list and item. InitializeSchema falls back to _List.FullName, so it
        ''' relies on _List being set here.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' The default is applied only when Name is empty, e.g. a list built with Name "Media"
            ' keeps "Media".
            If Me.Name.Length = 0 Then Me.Name = "AdvertisingContractMediaList"
            MilerelNamespace = Enumerations.NamespaceEnum.AdvertisingInfo
            _List = GetType(AdvertisingContractMediaList)
            ' The concrete API type is looked up from the interface type through App rather than
            ' taken from GetType directly.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(AdvertisingContractMedia)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

		
        ''' <summary>
        ''' Typed indexer that returns Nothing instead of throwing when the index is out of range,
        ''' e.g. with Count = 3, indexes -1 and 3 both give Nothing while 0 to 2 return items.
        ''' </summary>
        Default ReadOnly Property Item(nIndex As Integer) As AdvertisingContractMedia
            Get
                ' And, not AndAlso, so both comparisons always run; the result is the same since
                ' neither side has effects.
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), AdvertisingContractMedia)
                Else
                    Return Nothing
                End If
            End Get
        End Property

		
        ''' <summary>This function finds items in the list thar matches the given condition.</summary>
        ''' <remarks>This mimics a .Net generic's functionality.</remarks>
        ''' <param name="Match">A System.Predicate Of AdvertisingContractMedia</param> 
        ''' <returns>The first AdvertisingContractMedia that matches the given conditions</returns>
        Public Function Find(Match As System.Predicate(Of AdvertisingContractMedia)) As AdvertisingContractMedia
            ' Each call logs twice, once here and once inside the typed Expand it calls.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingContractMedia))")

            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' Runs the predicate over the result of the typed Expand(), casting each element to
            ' AdvertisingContractMedia, and stops at the first match. Nothing is returned when no
            ' element matches or the expanded list is empty.
            Return Expand().Select(Function(obj) DirectCast(obj, AdvertisingContractMedia)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

		
        ''' <summary>This function finds items in the list thar matches the given condition.</summary>
        ''' <remarks>This mimics a .Net generic's functionality.</remarks>
        ''' <param name="Match">A System.Predicate Of AdvertisingContractMedia</param> 
        ''' <returns>A generic list of AdvertisingContractMedia objects that match the given conditions</returns>
        Public Function FindAll(Match As System.Predicate(Of AdvertisingContractMedia)) As System.Collections.Generic.List(Of AdvertisingContractMedia)
            ' Same path as Find, but every match is collected into a new generic List, which is
            ' empty rather than Nothing when nothing matches.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingContractMedia))")

            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            Return Expand().Select(Function(obj) DirectCast(obj, AdvertisingContractMedia)).Where(Function(obj) Match(obj)).ToList
        End Function

		
        ''' <remarks>Typed syntactic sugar for base class's Expand().</remarks>
        Public Shadows Function Expand() As AdvertisingInfo.AdvertisingContractMediaList
            ' The base result is cast with DirectCast, so an object that is not this list type
            ' raises InvalidCastException instead of returning Nothing.
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), AdvertisingInfo.AdvertisingContractMediaList)
        End Function

		
        ''' <remarks>Typed syntactic sugar for base class's Expand(newFilter as Filter).</remarks>
        Public Shadows Function Expand(newFilter As Filter) As AdvertisingInfo.AdvertisingContractMediaList
            ' Passes the filter straight to the base Expand and casts the result back to this list
            ' type.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), AdvertisingInfo.AdvertisingContractMediaList)
        End Function

		
        ''' <remarks>Typed syntactic sugar for base class's Expand(ByVal newFilter As Filter, ByVal append As Boolean).</remarks>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As AdvertisingInfo.AdvertisingContractMediaList
            ' The append flag is passed to the base unchanged; this wrapper adds only logging and
            ' the cast.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), AdvertisingInfo.AdvertisingContractMediaList)
        End Function
		
        ''' <summary>
        ''' Filter.Reset() runs before the ContractMediaId condition is added, and the parameterless
        ''' Fill() follows. The order matters: Fill() works from the Filter as this method leaves
        ''' it, and the list's Filter still holds that single condition after the call.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ContractMediaId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ContractMediaId As Long)")

            Filter.Reset()
            Filter.Add("ContractMediaId", ContractMediaId)
            Fill()
        End Sub

        ''' <summary>Adds an item to the collection.</summary>
        Public Overridable Shadows Function Add(Item As AdvertisingInfo.AdvertisingContractMedia) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingContractMedia)")

            ' The return value is Count - 1 read after the base Add, e.g. adding to an empty list
            ' returns 0 and adding to a list of 4 returns 4.
            MyBase.Add(Item)
            Return Count - 1
        End Function
    
		
        ''' <summary>Factory Style method for creating a new item.</summary>
        Public Overridable Shadows Function Add() As AdvertisingInfo.AdvertisingContractMedia
            _logger.Debug(BusinessContext, "Executing Add()")
            ' Factory path: the base creates the item, and the result is cast to
            ' AdvertisingContractMedia.
            Return DirectCast(MyBase.Add(), AdvertisingInfo.AdvertisingContractMedia)
        End Function

        ''' <summary>Removes an item from the collection.</summary>
        Public Overridable Overloads Sub Remove(Item As AdvertisingInfo.AdvertisingContractMedia)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingContractMedia)")
            ' Passes the item straight to the base Remove; only logging is added.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>Initializes list's TableSchema.</summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            ' Builds one Schema for ADV_CONTRACT_MEDIA, adds each property description to it in
            ' order, and then adds the schema to Schemas. Empty or Nothing arguments fall back to
            ' _List.FullName and the fixed caption.
            _logger.Debug("Entering InitializeSchema")
            Dim ts As New Milerel.API.Core.Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                ts.Name = strFullName
            Else
                ' _List is the value InitializeClass assigns, so without a strFullName argument
                ' the schema name is the list type's full name.
                ts.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                ts.ItemCaption = strItemCaption
            Else
                ts.ItemCaption = "Advertising Contract Media"
            End If
            ts.TableName = "ADV_CONTRACT_MEDIA"
            ts.UsePrimarySearchGroup = True
            ts.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table

            Dim pdiInfo As Milerel.API.Core.LongValuePropertyInfo

            pdiInfo = New Milerel.API.Core.LongValuePropertyInfo
            With pdiInfo
                'General:
                .Name = "ContractMediaId"
                .ColumnName = "CONTRACT_MEDIA_ID"
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Contract Media Id"
                ' The primary key, at KeyPosition 1, is auto-numbered and not generated upfront.
                ' It is the only property here that sets IsAutoNumbered or KeyPosition.
                .IsAutoNumbered = True
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Min/Max:
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            ts.Add(pdiInfo)

            ' ContractId shares the NUMERIC_ID type reference and range of the key but has no key
            ' position or auto-numbering.
            Dim lvpiContractId As Milerel.API.Core.LongValuePropertyInfo
            lvpiContractId = New Milerel.API.Core.LongValuePropertyInfo
            With lvpiContractId
                'General:
                .Name = "ContractId"
                .ColumnName = "CONTRACT_ID"
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Contract Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Min/Max:
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            ts.Add(lvpiContractId)

            Dim svVicMediaCode As Milerel.API.Core.StringValuePropertyInfo
            svVicMediaCode = New Milerel.API.Core.StringValuePropertyInfo
            With svVicMediaCode
                'General:
                .Name = "MediaCode"
                .ColumnName = "MEDIA_CODE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Media Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Length:
                .MinLength = 0
                ' MediaCode allows up to 8000 characters with no minimum, and its capitalization
                ' is left unchanged.
                .MaxLength = 8000
                .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange
            End With
            ts.Add(svVicMediaCode)

            Dim svOrganizationId As Milerel.API.Core.StringValuePropertyInfo
            svOrganizationId = New Milerel.API.Core.StringValuePropertyInfo
            With svOrganizationId
                'General:
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Length:
                .MinLength = 0
                ' Organization and organization unit ids both use the ORG type reference with a
                ' maximum of 8 characters.
                .MaxLength = 8
                .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange
            End With
            ts.Add(svOrganizationId)

            Dim svOrganizationUnitId As Milerel.API.Core.StringValuePropertyInfo
            svOrganizationUnitId = New Milerel.API.Core.StringValuePropertyInfo
            With svOrganizationUnitId
                'General:
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Length:
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange
            End With
            ts.Add(svOrganizationUnitId)

            Dim svMediaDescription As Milerel.API.Core.StringValuePropertyInfo
            svMediaDescription = New Milerel.API.Core.StringValuePropertyInfo
            With svMediaDescription
                'General:
                .Name = "MediaDescription"
                .ColumnName = "MEDIA_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Media Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Length:
                .MinLength = 0
                ' MediaDescription is capped at 255 characters under the COMMENTS_MEDIUM type
                ' reference.
                .MaxLength = 255
                .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange
            End With
            ts.Add(svMediaDescription)

            Dim svAddedBy As Milerel.API.Core.StringValuePropertyInfo
            svAddedBy = New Milerel.API.Core.StringValuePropertyInfo
            With svAddedBy
                'General:
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Length:
                .MinLength = 0
                ' AddedBy and ChangedBy both use USER_ID with a maximum of 20 characters.
                .MaxLength = 20
                .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange
            End With
            ts.Add(svAddedBy)

            Dim dvAddedOn As Milerel.API.Core.DateValuePropertyInfo
            dvAddedOn = New Milerel.API.Core.DateValuePropertyInfo
            With dvAddedOn
                'General:
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' defaults to todays date
                .DefaultValue = App.ServerDateTime.Date
            End With
            ts.Add(dvAddedOn)

            Dim svChangedBy As Milerel.API.Core.StringValuePropertyInfo
            svChangedBy = New Milerel.API.Core.StringValuePropertyInfo
            With svChangedBy
                'General:
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' Length:
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = Enumerations.CapitalizationRuleEnum.NoChange
            End With
            ts.Add(svChangedBy)

            Dim dvChangedOn As Milerel.API.Core.DateValuePropertyInfo
            dvChangedOn = New Milerel.API.Core.DateValuePropertyInfo
            With dvChangedOn
                'General:
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            ' ChangedOn has the same shape as AddedOn but no DefaultValue.
            ts.Add(dvChangedOn)

            Dim lvpiConcurrencyId As Milerel.API.Core.LongValuePropertyInfo
            lvpiConcurrencyId = New Milerel.API.Core.LongValuePropertyInfo
            With lvpiConcurrencyId
                'General:
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' ConcurrencyId starts at 0 and is limited to 0 through twelve nines, a narrower
                ' range than the id columns.
                .DefaultValue = 0
                ' Min/Max:
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            ts.Add(lvpiConcurrencyId)

            ' Added only after every property is in ts, so Schemas never holds a partly built
            ' schema from this method.
            Me.Schemas.Add(ts)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Describes the item type, AdvertisingContractMedia, not the list. It resolves the
        ''' concrete type and looks for a public static PropertyDescriptors, including inherited
        ''' statics through FlattenHierarchy. If one is found it is invoked with no instance and no
        ''' arguments; otherwise TypeDescriptor.GetProperties reflects the properties of the
        ''' resolved type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Added this code to every class to get at misc object properties, e.g. used in the UI to get at property caption, display format, ...

            Dim s As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingContractMedia))
            Dim mi As System.Reflection.MethodInfo = s.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(s)
            Else
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace

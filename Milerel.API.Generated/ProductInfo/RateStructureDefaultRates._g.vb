' Holds a typed collection of RateStructureDefaultRate business objects stored in the
' RATE_STRUCTURE_DEFAULT_RATE table, and leaves storage, filtering and loading to
' BusinessObjectCollection. InitializeClass records the declared list and item types together with
' the types that [Global].App.GetAPITypeForInterface returns for them. InitializeSchema then
' describes every column, including a five-part key. Fill turns those five key values into Filter
' entries before the base load runs. The typed Item, Add, Remove, Expand, Find and FindAll members
' cast between BusinessObject and the concrete types, and Find and FindAll search the result of
' Expand rather than the collection itself.
Imports System.Xml.Schema
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Core
Imports Milerel.Common.Core
Imports Milerel.API.Generated.ProductInfo
Imports Milerel.Contract
Imports Milerel.Contract.Models

Namespace ProductInfo

    ''' <summary>
    ''' Serializable works with the SerializationInfo constructor below so the collection can
    ''' round-trip through .NET serialization, while Bindable and ListBindable expose it to data
    ''' binding.
    ''' </summary>
    <Serializable(), Description("RateStructureDefaultRates"), Bindable(True), ListBindable(True)> _
    Public Class RateStructureDefaultRates
        Inherits BusinessObjectCollection

#Region "Private Member Variables"
        ''' <summary>
        ''' One logger is shared by all instances, and every member uses it only to trace entry at
        ''' Debug level.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor, so all setup comes from
        ''' the InitializeClass and InitializeSchema overrides.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the serialization constructor, and the base class restores the state.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
                MyBase.New(info, context)
        End Sub

#End Region

#Region "Initialize Class"

        ''' <summary>
        ''' Sets the values the base collection reads: the name, the namespace, and both declared
        ''' and resolved list and item types.
        ''' </summary>
        Protected Overrides Sub InitializeClass
            _logger.Debug("Entering InitializeClass()")
            ' The class name is used only when no name was supplied, so a name given through the
            ' Name/ParentObject constructor is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "RateStructureDefaultRates"
            End If
            Me.MilerelNamespace = NamespaceEnum.ProductInfo
            _List = GetType(RateStructureDefaultRates)
            ' _List and _Item keep the declared types, while _ListType and _ItemType hold whatever
            ' GetAPITypeForInterface returns for them.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(RateStructureDefaultRate)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            ' End of Initialize Class Code
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Implement INotifyPropertyChanged"
#End Region

#Region "Collection Properties"

        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing. With Count = 3, indexes 0 to
        ''' 2 return items, and both -1 and 3 return Nothing.
        ''' </summary>
        Public Overloads ReadOnly Property Item(nIndex as Integer) As RateStructureDefaultRate
            Get
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), RateStructureDefaultRate)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Collection Methods"


        ''' <summary>
        ''' The predicate runs over Expand(), not over the collection directly. Each element is
        ''' DirectCast to RateStructureDefaultRate, so an element of another type raises
        ''' InvalidCastException. Evaluation stops at the first match, and Nothing comes back when
        ''' there is none. A Nothing predicate is rejected before any expansion happens.
        ''' </summary>
        Overloads Function Find(Match as Predicate(Of RateStructureDefaultRate)) as RateStructureDefaultRate
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of RateStructureDefaultRate))")
            if Match Is Nothing Then Throw new ArgumentNullException("Match")
            Return Me.Expand.Select(Function(obj) DirectCast(obj, RateStructureDefaultRate)).Where(new Func(Of RateStructureDefaultRate, Boolean) (AddressOf Match.Invoke)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Returns a new List holding every match, or an empty list if none match. Changing that
        ''' list does not change this collection.
        ''' </summary>
        Overloads Function FindAll(Match as Predicate(Of RateStructureDefaultRate)) as List(of RateStructureDefaultRate)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of RateStructureDefaultRate))")
            if Match Is Nothing Then Throw new ArgumentNullException("Match")
            Return Me.Expand.Select(Function(obj) DirectCast(obj, RateStructureDefaultRate)).Where(new Func(Of RateStructureDefaultRate, Boolean) (AddressOf Match.Invoke)).ToList
        End Function

        ''' <summary>
        ''' Each Expand overload logs, then casts the base result to this collection type. CType
        ''' throws if the base returns a different collection type.
        ''' </summary>
        Overloads Function Expand() As RateStructureDefaultRates
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(),RateStructureDefaultRates)
        End Function

        Overloads Function Expand(newFilter as Filter) As RateStructureDefaultRates
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter),RateStructureDefaultRates)
        End Function

        ''' <summary>
        ''' The filter and the append flag are passed through unchanged, and their meaning is
        ''' decided by the base Expand.
        ''' </summary>
        Overloads Function Expand(newFilter as Filter, append as Boolean) As RateStructureDefaultRates
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append),RateStructureDefaultRates)
        End Function

        ''' <summary>
        ''' Loads the rows that match a full key. Reset runs first so that criteria from an earlier
        ''' Fill or Filter use do not combine with the new values. The five Adds match KeyPosition 1
        ''' to 5 in the schema: organization, org unit, rate structure, subsystem and rate code. The
        ''' parameterless base Fill then loads using the current Filter.
        ''' </summary>
        Overridable Overloads Sub Fill( OrganizationId as String, OrganizationUnitId as String, RateStructure as String, Subsystem as String, DefaultRateCode as String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal RateStructure As String,ByVal Subsystem As String,ByVal DefaultRateCode As String)")
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("RateStructure", RateStructure)
            Me.Filter.Add("Subsystem", Subsystem)
            Me.Filter.Add("DefaultRateCode", DefaultRateCode)
            Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the base Add, which is the new item's index when the base
        ''' appends at the end. For example, with 2 items beforehand it returns 2.
        ''' </summary>
        Overridable Overloads Function Add(Item As RateStructureDefaultRate) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.RateStructureDefaultRate)")
            MyBase.Add(DirectCast(Item, BusinessObject))
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new element, and it is cast here, so the element must be a
        ''' RateStructureDefaultRate.
        ''' </summary>
        Overridable Overloads Function Add() As RateStructureDefaultRate
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add,RateStructureDefaultRate)
        End Function

        Overridable Overloads Sub Remove(Item As RateStructureDefaultRate)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.RateStructureDefaultRate)")
            MyBase.Remove(DirectCast(Item, BusinessObject))
        End Sub

#End Region 'Collection Methods

#Region "Initialize Schema"

        ''' <summary>
        ''' Builds one Schema and registers it in Schemas. An empty or Nothing argument falls back
        ''' to _List.FullName and a fixed caption. The name fallback needs _List, which
        ''' InitializeClass sets, so it must run after InitializeClass. Calling this twice adds a
        ''' second schema.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As string = "", Optional strItemCaption As string = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema as Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Rate Structure Default Rate"
            End If
            schema.TableName = "RATE_STRUCTURE_DEFAULT_RATE"
            schema.UsePrimarySearchGroup = true
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' The four audit columns come first. Only AddedBy is required, and both user-id
			' columns allow up to 20 characters.
			Dim AddedBy_PropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With AddedBy_PropertyInfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = true
				.IsRequired = true
				.IsNumberGeneratedUpfront = false

				.Unicode = false
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			schema.PropertyInfos.Add(AddedBy_PropertyInfo)

			Dim AddedOn_PropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
			With AddedOn_PropertyInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = true

				.IsNumberGeneratedUpfront = false

				.Unicode = false
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			schema.PropertyInfos.Add(AddedOn_PropertyInfo)

			Dim ChangedBy_PropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With ChangedBy_PropertyInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = true

				.IsNumberGeneratedUpfront = false

				.Unicode = false
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			schema.PropertyInfos.Add(ChangedBy_PropertyInfo)

			Dim ChangedOn_PropertyInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
			With ChangedOn_PropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = true

				.IsNumberGeneratedUpfront = false

				.Unicode = false
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			schema.PropertyInfos.Add(ChangedOn_PropertyInfo)

			' The concurrency value is a Long limited to the range 0 through 999999999999.
			Dim ConcurrencyId_PropertyInfo As LongValuePropertyInfo = New LongValuePropertyInfo()
			With ConcurrencyId_PropertyInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = true

				.IsNumberGeneratedUpfront = false

				.Unicode = false
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			schema.PropertyInfos.Add(ConcurrencyId_PropertyInfo)

			' This Boolean property is stored in a column whose TypeRef is YES_NO.
			Dim DefaultRateStuctureRateFlag_PropertyInfo As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
			With DefaultRateStuctureRateFlag_PropertyInfo
				.Name = "DefaultRateStuctureRateFlag"
				.ColumnName = "DEF_RATE_STRUCTURE_RATE_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Default Rate Code"
				.IsValueType = true

				.IsNumberGeneratedUpfront = false

				.Unicode = false
				.TypeRef = "YES_NO"
				.AccessModifier = AccessModifiers.Public
			End With
			schema.PropertyInfos.Add(DefaultRateStuctureRateFlag_PropertyInfo)

			' OrganizationId and OrganizationUnitId are required, allow up to 8 characters, and
			' form key positions 1 and 2.
			Dim OrganizationId_PropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With OrganizationId_PropertyInfo
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = true
				.IsRequired = true
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = false

				.Unicode = false
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 8
			End With
			schema.PropertyInfos.Add(OrganizationId_PropertyInfo)

			Dim OrganizationUnitId_PropertyInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
			With OrganizationUnitId_PropertyInfo
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = true
				.IsRequired = true
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = false

				.Unicode = false
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 8
			End With
			schema.PropertyInfos.Add(OrganizationUnitId_PropertyInfo)

			' The rate code comes from the AppCodeLookup code-table list. In these lookups,
			' CodeParameter entries flagged true name item properties (here Subsystem), and
			' entries flagged false carry literal values (here Type "RATE"). As a result, the
			' valid codes depend on the row's Subsystem.
			Dim DefaultRateCode_PropertyInfo As CodePropertyInfo = New CodePropertyInfo()
			With DefaultRateCode_PropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CodeTableList
			 	.LookupName = "AppCodeLookup"
				.Name = "DefaultRateCode"
				.ColumnName = "DEFAULT_RATE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Rate Code"
				.IsValueType = true
				.IsRequired = true
               ' This is key position 5 and cannot be changed on update.
               .IsReadOnly.OnUpdate = true
				.KeyPosition = 5

				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "Subsystem", true))
				.Parameters.Add(new CodeParameter("Type", "RATE", false))
			End With
			schema.PropertyInfos.Add(DefaultRateCode_PropertyInfo)

			' RateStructure is key position 3, and its dynamic list is narrowed by the row's
			' organization and org unit. It has no OnUpdate read-only flag.
			Dim RateStructure_PropertyInfo As CodePropertyInfo = New CodePropertyInfo()
			With RateStructure_PropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DynamicItemList
			 	.LookupName = "RateStructureListLookup"
				.Name = "RateStructure"
				.ColumnName = "RATE_STRUCTURE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Rate Structure"
				.IsValueType = true
				.IsRequired = true
				.KeyPosition = 3

				.Unicode = false
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", true))
				.Parameters.Add(new CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", true))
			End With
			schema.PropertyInfos.Add(RateStructure_PropertyInfo)

			' Subsystem is key position 4 and is read-only on update, like DefaultRateCode. Its
			' lookup passes the literal PRODUCT_FLAG "Y".
			Dim Subsystem_PropertyInfo As CodePropertyInfo = New CodePropertyInfo()
			With Subsystem_PropertyInfo
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DynamicItemList
			 	.LookupName = "AppSubsystemProductLookup"
				.Name = "Subsystem"
				.ColumnName = "SUBSYSTEM"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Subsystem"
				.IsValueType = true
				.IsRequired = true
               .IsReadOnly.OnUpdate = true
				.KeyPosition = 4

				.Unicode = false
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", false))
			End With
			schema.PropertyInfos.Add(Subsystem_PropertyInfo)

            ' The schema only takes effect once it is added to the base Schemas collection.
            Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

#Region "Property Descriptors"
        ''' <summary>
        ''' Shared, so callers can get the item's descriptors without an instance. It resolves the
        ''' registered item type and looks for a public static PropertyDescriptors method, including
        ''' inherited ones through FlattenHierarchy. If one exists, it is invoked with no instance
        ''' and no arguments. Otherwise TypeDescriptor.GetProperties reflects over the resolved
        ''' type.
        ''' </summary>
        public Shared Function PropertyDescriptors As PropertyDescriptorCollection
            Dim t as Type = [Global].App.GetAPITypeForInterface(GetType(RateStructureDefaultRate))
            Dim m as MethodInfo = t.GetMethod("PropertyDescriptors",BindingFlags.Public Or BindingFlags.FlattenHierarchy Or BindingFlags.Static )
            If m is Nothing Then
                Return TypeDescriptor.GetProperties(t)
            Else
                Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region

#Region "Business Object Events"
#End Region

#Region "Schema Events"
#End Region

    End Class

End Namespace

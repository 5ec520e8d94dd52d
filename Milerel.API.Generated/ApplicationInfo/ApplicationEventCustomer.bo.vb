' Holds a typed list of ApplicationEventCustomer business objects on top of the base
' BusinessObjectCollection. InitializeClass records the list and item interface types, and the
' concrete API types they map to. InitializeSchema maps the collection to the APP_EVENT_CUSTOMER
' table, with six key columns and two audit columns. The keyed Fill resets the shared Filter, adds
' one condition per key and then runs the base Fill. Find and FindAll call Expand first and then
' test each loaded item in memory against the caller's predicate.
Imports Milerel.API
Imports System.ComponentModel

Namespace ApplicationInfo
''' <Summary>
''' Class used to define BusinessObjectCollection class for the ApplicationEventCustomer class
''' </Summary>
<System.Serializable(), Description("ApplicationEventCustomers"), Bindable(True), ListBindable(True)> _
Public Class ApplicationEventCustomers
	Inherits Milerel.API.Core.BusinessObjectCollection
        
    '//
    '// Logging
    '//
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"
    '// Constructors
    Public Sub New()
      MyBase.New()
    End Sub
    
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
         MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub
    
    ''' <summary>
    ''' Deserialization constructor, needed because the class is marked Serializable; all state is
    ''' restored by the base.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

    ''' <summary>
    ''' Sets up the type metadata that the base collection works from; the overridable Add and
    ''' Expand casts rely on _Item and _List matching these two classes.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Only fills in a default name when none was given, so a name passed to the (Name,
        ' ParentObject) constructor is kept.
        If Me.Name.Length = 0 Then
            Me.Name = "ApplicationEventCustomers" '// Object name
        End If

        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo '// Namespace
        ' InitializeSchema uses _List.FullName as the schema name when no full name is passed in,
        ' so it relies on this assignment.
        _List = GetType(ApplicationEventCustomers)
        _ListType = APP.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationEventCustomer)
        _ItemType = APP.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
#Region "Properties"

    ''' <summary>
    ''' Typed indexer that returns Nothing instead of throwing when the index is out of range; with
    ''' 3 items, indexes -1 and 3 both give Nothing, and 0 to 2 return the cast item.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer)
            Else
                Return Nothing
            End If
        End Get

    End Property
#End Region

#Region "Custom Methods"

    ''' <summary>
    ''' Returns the first loaded item the predicate accepts, or Nothing if none does; a null
    ''' predicate is rejected before any loading happens.
    ''' </summary>
    Public Function [Find](ByVal Match As Predicate(Of Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer)) As Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer

      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationEventCustomer))")
      If Match Is Nothing Then
            Throw New System.ArgumentNullException("Match")
      End If

      ' Expand runs first, so the search covers whatever Expand yields, not only the items already
      ' in this instance.
      Dim col As ApplicationEventCustomers = Me.Expand()
      Return (From obj As Milerel.API.Core.BusinessObject In col
              Select CType(obj, ApplicationEventCustomer)
              ).Where(Function(obj As ApplicationEventCustomer) Match(obj)).FirstOrDefault()
 End Function

    ''' <summary>
    ''' Same search as Find, but it collects every match; ToList means no match gives an empty list,
    ''' never Nothing.
    ''' </summary>
    Public Function [FindAll](ByVal Match As Predicate(Of Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer)) As List(Of Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer)

      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationEventCustomer))")
      If Match Is Nothing Then
            Throw New System.ArgumentNullException("Match")
      End If
        
        Dim col As ApplicationEventCustomers = Me.Expand()
        Return (From obj As Milerel.API.Core.BusinessObject In col
            Select CType(obj, ApplicationEventCustomer)
            ).Where(Function(obj As ApplicationEventCustomer) Match(obj)).ToList()
    End Function
#End Region

#Region "Overloaded Method"

    ''' <summary>
    ''' The three Expand overloads add no logic of their own; each one casts the base result back to
    ''' this collection type, so callers get typed items.
    ''' </summary>
    Overloads Function Expand () as ApplicationEventCustomers

        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(),ApplicationEventCustomers)

    End function 
    Overloads Function Expand (ByVal newFilter as Milerel.API.Core.Filter) as ApplicationEventCustomers

        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter),ApplicationEventCustomers)

    End function

    ''' <summary>
    ''' What the append flag does is decided by the base Expand; this overload only forwards it.
    ''' </summary>
    Overloads Function Expand (ByVal newFilter as Milerel.API.Core.Filter, ByVal append as Boolean) as ApplicationEventCustomers

        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter,append),ApplicationEventCustomers)

    End function

      ''' <summary>
      ''' Loads the rows matching one full six-part key, in the same order as the schema's
      ''' KeyPosition values, apart from SubCustomerId and MasterCustomerId.
      ''' </summary>
      Overridable Overloads Sub Fill (ByVal MasterCustomerId as String ,ByVal SubCustomerId as Integer ,ByVal OrganizationId as String ,ByVal OrganizationUnitId as String ,ByVal Subsystem as String ,ByVal EventCode as String )
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Subsystem As String,ByVal EventCode As String)")
            ' Clears any earlier conditions, so only the six values below limit the following
            ' Fill.
            Me.Filter.Reset()
            Me.Filter.Add("MasterCustomerId",MasterCustomerId)
            ' Filter values are strings, so the integer key is converted; for example, a
            ' SubCustomerId of 0 is added as "0".
            Me.Filter.Add("SubCustomerId",CType(SubCustomerId,String))
            Me.Filter.Add("OrganizationId",OrganizationId)
            Me.Filter.Add("OrganizationUnitId",OrganizationUnitId)
            Me.Filter.Add("Subsystem",Subsystem)
            Me.Filter.Add("EventCode",EventCode)
            ' The parameterless Fill runs against Me.Filter as it was just built.
            Me.Fill()
        End Sub

    ''' <summary>
    ''' Returns Count - 1 after the add; a collection holding 4 items returns 4, which is the new
    ''' item's position when the base appends at the end.
    ''' </summary>
    Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationEventCustomer)")
        MyBase.Add(Item)
        Return MyBase.Count() - 1
    End Function

    ''' <summary>
    ''' The base creates and adds the new item; this overload only narrows its type.
    ''' </summary>
    Overridable Overloads Function Add() As Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(),Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer)
    End Function

    Overridable Overloads Sub Remove (ByVal Item As Milerel.API.Generated.ApplicationInfo.ApplicationEventCustomer)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationEventCustomer)")
        MyBase.Remove(Item)
    End Sub

#End Region

#If Not PreRelease_Version Then
    ''' <summary>
    ''' Compiled only when PreRelease_Version is not defined; it describes the columns, captions,
    ''' keys and limits that the base uses for this collection.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim sc As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
        
        ' An empty or Nothing argument falls back to a default, so calling with no arguments gives
        ' the list type's full name and the caption "Application Event Customer".
        If Not String.IsNullOrEmpty(strFullName) Then
            sc.Name = strFullName
        Else
            sc.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            sc.ItemCaption = strItemCaption
        Else
            sc.ItemCaption = "Application Event Customer"
        End If

        sc.TableName = "APP_EVENT_CUSTOMER"

		' Marks this schema to use the primary search group; the effect depends on the base search
		' code.
		sc.UsePrimarySearchGroup = True
		
        sc.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

		'// AddedBy
		Dim addedBy As New Milerel.API.Core.StringValuePropertyInfo
		' Audit column for the creating user; it is required but is not part of the key.
		With addedBy
		    .Name = "AddedBy"
		    .ColumnName = "ADDOPER"
		    .Type = GetType(String)
		    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
		    .Caption = "Added by"
		    .IsValueType = True
		    .IsRequired = True
		    .IsNumberGeneratedUpfront = False
		    .Unicode = False
		    .TypeRef = "USER_ID"
		    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		    .MaxLength = 20
        End With
		sc.Add(addedBy)

		'// AddedOn
		Dim addedOn As New Milerel.API.Core.DateValuePropertyInfo
		' Audit timestamp column; unlike AddedBy it is not marked required and sets no length.
		With addedOn
		    .Name = "AddedOn"
		    .ColumnName = "ADDDATE"
		    .Type = GetType(System.DateTime)
		    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
		    .Caption = "Added on"
		    .IsValueType = True
		    .IsNumberGeneratedUpfront = False
		    .Unicode = False
		    .TypeRef = "datetime"
		    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
		sc.Add(addedOn)

		'// MasterCustomerId
		Dim masterCustomerId As New Milerel.API.Core.StringValuePropertyInfo
		With masterCustomerId
		    .Name = "MasterCustomerId"
		    .ColumnName = "MASTER_CUSTOMER_ID"
		    .Type = GetType(String)
		    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
		    .Caption = "Customer ID"
		    .IsValueType = True
		    .IsRequired = True
		    ' KeyPosition orders the six key columns: customer 1, sub customer 2, organization 3,
		    ' org unit 4, subsystem 5, event code 6.
		    .KeyPosition = 1
		    .IsNumberGeneratedUpfront = False
		    .Unicode = False
		    .TypeRef = "CUSTOMER_ID"
		    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		    ' The length limit is read from the cached CUS application parameter each time the
		    ' schema is built, using a fresh BusinessContext; a value that does not convert to
		    ' Integer makes CType throw and stops schema setup.
		    .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue,Integer)
        End With
		sc.Add(masterCustomerId)

		'// OrganizationId
		Dim organizationId As New Milerel.API.Core.StringValuePropertyInfo
		With organizationId
		    .Name = "OrganizationId"
		    .ColumnName = "ORG_ID"
		    .Type = GetType(String)
		    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
		    .Caption = "Organization"
		    .IsValueType = True
		    .IsRequired = True
		    .KeyPosition = 3
		    .IsNumberGeneratedUpfront = False
		    .Unicode = False
		    .TypeRef = "ORG"
		    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		    .MaxLength = 8
        End With
		sc.Add(organizationId)

		'// OrganizationUnitId
		Dim organizationUnitId As New Milerel.API.Core.StringValuePropertyInfo
		With organizationUnitId
		    .Name = "OrganizationUnitId"
		    .ColumnName = "ORG_UNIT_ID"
		    .Type = GetType(String)
		    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
		    .Caption = "Org Unit"
		    .IsValueType = True
		    .IsRequired = True
		    .KeyPosition = 4
		    .IsNumberGeneratedUpfront = False
		    .Unicode = False
		    .TypeRef = "ORG"
		    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		    .MaxLength = 8
        End With
		sc.Add(organizationUnitId)

		'// SubCustomerId
		Dim subCustomerId As New Milerel.API.Core.IntegerValuePropertyInfo
		With subCustomerId
		    .Name = "SubCustomerId"
		    .ColumnName = "SUB_CUSTOMER_ID"
		    .Type = GetType(Integer)
		    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
		    .Caption = "Sub ID"
		    .IsValueType = True
		    .IsRequired = True
		    .KeyPosition = 2
		    .IsNumberGeneratedUpfront = False
		    .Unicode = False
		    .TypeRef = "SUB_SEQUENCE"
		    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		    ' Sub customer IDs are limited to the range 0 to 999.
		    .MinValue = 0
		    .MaxValue = 999
        End With
		sc.Add(subCustomerId)

		'// Subsystem
		Dim subsystem As New Milerel.API.Core.StringValuePropertyInfo
		With subsystem
		    .Name = "Subsystem"
		    .ColumnName = "SUBSYSTEM"
		    .Type = GetType(String)
		    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
		    .Caption = "Subsystem"
		    .IsValueType = True
		    .IsRequired = True
		    .KeyPosition = 5
		    .IsNumberGeneratedUpfront = False
		    .Unicode = False
		    .TypeRef = "SUBSYSTEM_CODE"
		    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		    .MaxLength = 4
        End With
		sc.Add(subsystem)

		'// EventCode
		Dim eventCode As New Milerel.API.Core.CodePropertyInfo
		' EventCode is the only Code-type property; its values are checked through the
		' AppCodeLookup lookup instead of a length limit.
		With eventCode
		    .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.LookupInfo
		    .LookupName = "AppCodeLookup"
		    .Name = "EventCode"
		    .ColumnName = "EVENT_CODE"
		    .Type = GetType(String)
		    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
		    .Caption = "Event"
		    .IsValueType = True
		    .IsRequired = True
		    .KeyPosition = 6
		    .Unicode = False
		    .TypeRef = "CODE_CODE"
		    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
		sc.Add(eventCode)

        ' Registers the finished schema; until this line runs, the collection has no column
        ' mapping.
        Me.Schemas.Add(sc)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
#End If

#If Not PreRelease_Version Then
	''' <summary>
	''' Shadows the base member so that descriptors come from the concrete item type, not from this
	''' collection.
	''' </summary>
	Public shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
		Dim appType As Type = APP.GetAPITypeForInterface(GetType(ApplicationEventCustomer))
		' FlattenHierarchy with Static and Public also finds a public shared PropertyDescriptors
		' inherited by the concrete type.
		Dim method As System.Reflection.MethodInfo = appType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
		
        ' When the type defines no such method, the descriptors come from the standard
        ' TypeDescriptor reflection over its properties.
        If method Is Nothing Then
			Return TypeDescriptor.GetProperties(appType)
		Else
			' Invoked with no instance and no arguments, because the method looked up is shared
			' and takes no parameters.
			Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End If
	End Function
#End If
End Class
End Namespace

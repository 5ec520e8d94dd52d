' Holds a typed collection of general-ledger company records that map to the FGL_COMPANY table.
' InitializeClass records the collection's name and namespace, along with its list and item types,
' and the API types resolved for each. InitializeSchema reads the list type that InitializeClass
' stores, so it depends on InitializeClass having run first. The schema describes eight columns
' and makes OrganizationId and CompanyNumber the composite key. Fill, Find, FindAll, Add, Remove
' and the indexer wrap base collection calls, narrowing or casting their results to GLCompanies
' and GLCompany.
Imports System.ComponentModel
Imports TIMSS
Imports TIMSS.Enumerations
Imports Milerel.Contract
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace GeneralLedgerInfo
'''<Summary>
'''GLCompanies business object
'''</Summary>

<System.SerializableAttribute(), _
System.ComponentModel.DescriptionAttribute("GLCompanies"),  _
System.ComponentModel.Bindable(True),  _
System.ComponentModel.ListBindable(True)>  _
Public Class GLCompanies
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger serves every instance of this collection, and each method writes a debug
    ''' line to it on entry.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructor "
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Passes the user, organization and organization unit context straight to the base collection.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        mybase.New(UserId, OrgId, OrgUnitId)
    End Sub


    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub


    ''' <summary>
    ''' Deserialization constructor that the Serializable attribute relies on; all state restoration
    ''' is left to the base class.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

    ''' <summary>
    ''' Sets up the type information that InitializeSchema and the typed members depend on.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A non-empty name is kept, so only an empty name gets the default.
        If Me.Name.Length = 0 Then
            Me.Name = ("GLCompanies")
        End If
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo
        _List = GetType(GLCompanies)
        ' Both _ListType and _ItemType hold whatever GetAPITypeForInterface returns for the
        ' matching interface type.
        _ListType = [Global].App.GetAPITypeForInterface(Me._List)
        _Item = GetType(GLCompany)
        _ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#Region " Properties "
    ''' <summary>
    ''' Shadows the base indexer so callers get GLCompany directly. An out-of-range index returns
    ''' Nothing instead of throwing: with three items, indexes -1 and 3 both give Nothing.
    ''' </summary>
    Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As GLCompany
        Get
            'If index is positive, try searching by position within the collection.
            If nIndex >= 0 And nIndex < MyBase.Count Then
                Return DirectCast(MyBase.Item(nIndex), GLCompany)
            End If
            Return Nothing
        End Get
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' Calls Expand before searching, so the predicate runs over the collection that Expand
    ''' returns. It returns the first match in collection order, or Nothing when no item matches.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of GLCompany)) As GLCompany
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of GLCompany))")
        ' The null check comes before Expand, so a missing predicate fails without triggering any
        ' load.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim o As GLCompanies = Me.Expand()
        ' DirectCast throws InvalidCastException if any element is not a GLCompany.
        Return o.Select(Function(obj As BusinessObject) DirectCast(obj, GLCompany)).Where(Function(obj As GLCompany) Match.Invoke(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Like Find, but gathers every match into a new List that is empty when nothing matches.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of GLCompany)) As List(Of GLCompany)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of GLCompany))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim o As GLCompanies = Me.Expand()
        Return o.Select(Function(obj As BusinessObject) DirectCast(obj, GLCompany)).Where(Function(obj As GLCompany) Match.Invoke(obj)).ToList()
    End Function

    ''' <summary>
    ''' Casts the base Expand result to this collection type, so an InvalidCastException surfaces if
    ''' the base returns some other type.
    ''' </summary>
    Public Overloads Function Expand() As GLCompanies
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), GLCompanies)
    End Function

    Public Overloads Function Expand(ByVal newFilter As Filter) As GLCompanies
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), GLCompanies)
    End Function

    ''' <summary>
    ''' The append flag goes to the base unchanged. This class itself gives it no meaning.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLCompanies
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), GLCompanies)
    End Function

    ''' <summary>
    ''' Loads the records that match one organization and company number, the two key properties
    ''' declared in InitializeSchema.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal CompanyNumber As String)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal CompanyNumber As String)")
        ' Reset runs before the two Add calls so that criteria left from an earlier query cannot
        ' narrow or widen this load.
        Me.Filter.Reset()
        ' Filter keys are the schema property names, not column names such as ORG_ID.
        Me.Filter.Add("OrganizationId", OrganizationId)
        Me.Filter.Add("CompanyNumber", CompanyNumber)
        Me.Fill()
    End Sub

    ''' <summary>
    ''' The returned index assumes the base appends at the end. With four items already present,
    ''' Count becomes five and 4 is returned.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As GLCompany) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLCompany)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' The base creates the new element, and the cast types it as GLCompany.
    ''' </summary>
    Public Overridable Shadows Function Add() As GLCompany
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), GLCompany)
    End Function

    Public Overridable Sub Remove(ByVal Item As GLCompany)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLCompany)")
        MyBase.Remove(Item)
    End Sub
#End Region

    ''' <summary>
    ''' An empty or Nothing argument falls back to a default: the list type's full name, and the
    ''' caption "GL Company".
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim s As New Schema()

        If Not String.IsNullOrEmpty(strFullName) Then
            s.Name = strFullName
        Else
            ' Reads _List from InitializeClass; if it is still Nothing here, FullName throws.
            s.Name = Me._List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            s.ItemCaption = strItemCaption
        Else
            s.ItemCaption = "GL Company"
        End If

        s.TableName = "FGL_COMPANY"
        ' The table name and search flags apply to the schema as a whole, not to any single
        ' property.
        s.UsePrimarySearchGroup = True
        s.DatabaseObjectType = DatabaseObjectTypeEnum.Table


        ' The audit columns AddedBy and ChangedBy share the USER_ID type reference and a
        ' 20-character limit.
        Dim AddedByPropertyInfo As New StringValuePropertyInfo()
        With AddedByPropertyInfo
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
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        s.Add(AddedByPropertyInfo)

        ' Unlike AddedBy, AddedOn is not marked required, and neither is either modification audit
        ' column.
        Dim AddedOnPropertyInfo As New DateValuePropertyInfo()
        With AddedOnPropertyInfo
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        s.Add(AddedOnPropertyInfo)

        Dim ChangedByPropertyInfo As New StringValuePropertyInfo()
        With ChangedByPropertyInfo
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        s.Add(ChangedByPropertyInfo)

        Dim ChangedOnPropertyInfo As New DateValuePropertyInfo()
        With ChangedOnPropertyInfo
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        s.Add(ChangedOnPropertyInfo)

        ' CompanyName is the only property here flagged for advanced search, and it allows up to
        ' 50 characters.
        Dim CompanyNamePropertyInfo As New StringValuePropertyInfo()
        With CompanyNamePropertyInfo
            .Name = "CompanyName"
            .ColumnName = "COMPANY_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Company Name"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG_NAME"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 50
        End With
        s.Add(CompanyNamePropertyInfo)

        ' CompanyNumber is the second key part and cannot change on update, because
        ' IsReadOnly.OnUpdate is set. It holds at most five characters.
        Dim CompanyNumberPropertyInfo As New StringValuePropertyInfo()
        With CompanyNumberPropertyInfo
            .Name = "CompanyNumber"
            .ColumnName = "COMPANY_NUMBER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Company Number"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = CType(2, Byte)
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMPANY_NUMBER"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 5
        End With
        s.Add(CompanyNumberPropertyInfo)

        ' ConcurrencyId is limited to whole numbers from 0 through 999999999999.
        Dim ConcurrencyIdPropertyInfo As New LongValuePropertyInfo()
        With ConcurrencyIdPropertyInfo
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinValue = 0
            .MaxValue = 999999999999
        End With
        s.Add(ConcurrencyIdPropertyInfo)

        ' OrganizationId is the first key part and is read-only on update. MinLength 0 sits
        ' alongside IsRequired, so required-ness rather than length governs empty values.
        Dim OrganizationIdPropertyInfo As New StringValuePropertyInfo()
        With OrganizationIdPropertyInfo
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Organization"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = True
            .KeyPosition = CType(1, Byte)
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        s.Add(OrganizationIdPropertyInfo)

        ' Shares the ORG type reference with OrganizationId, but is neither part of the key nor
        ' read-only on update.
        Dim OrganizationUnitIdPropertyInfo As New StringValuePropertyInfo()
        With OrganizationUnitIdPropertyInfo
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Org Unit"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 8
        End With
        s.Add(OrganizationUnitIdPropertyInfo)
        ' The schema is registered only after all eight properties are added.
        Me.Schemas.Add(s)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Finds a public static PropertyDescriptors method on the resolved item type. FlattenHierarchy
    ''' lets an inherited static method match too. Invoke passes Nothing as the target because the
    ''' method is static. When no such method exists, it falls back to the standard TypeDescriptor
    ''' properties of that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim interfaceType As Type = [Global].App.GetAPITypeForInterface(GetType(GLCompany))
        Dim propDescMethodInfo As System.Reflection.MethodInfo = interfaceType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public)
        If propDescMethodInfo Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(interfaceType)
        Else
            Return DirectCast(propDescMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
End Class
End Namespace

' Keeps a typed list of fund-raising solicitor records on top of BusinessObjectCollection and
' describes the FND_SOLICITOR table they map to. InitializeClass records the list and item types
' and the types App.GetAPITypeForInterface pairs with them. InitializeSchema then reads _List when
' no full name is passed, so it depends on InitializeClass having run first. Fill loads rows by
' the five key columns that the schema numbers 1 to 5. Find and FindAll call Expand first and then
' test each returned item in memory, while the Expand, Add and Remove wrappers cast the base
' results to this class or FundRaisingSolicitor.
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace FundRaisingInfo

''' <summary>
''' Represents a collection of FundRaisingSolicitor objects.
''' </summary>
<Serializable(), _
System.ComponentModel.Description("FundRaisingSolicitors"), _
System.ComponentModel.Bindable(True), _
System.ComponentModel.ListBindable(True)> _
Public Class FundRaisingSolicitors 
	Inherits BusinessObjectCollection

    ''' <summary>
    ''' Shared, so every instance of the collection writes through the same logger.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()


#Region "Constructors"
    ''' <summary>
    ''' Parameterless constructor
    ''' </summary>
    ''' <remarks></remarks>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="fundraisingsolicitors"</see> class.
	''' </summary>
	''' <param name="UserId"></param>
	''' <param name="OrgId"></param>
	''' <param name="OrgUnitId"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		' Forwards the user, organization and organization unit context unchanged to the base
		' collection.
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="fundraisingsolicitors"</see> class.
	''' </summary>
	''' <param name="Name"></param>
	''' <param name="ParentObject"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		' Gives the collection a name and a parent object. InitializeClass keeps that name because
		' it only fills in a name when none is set.
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="fundraisingsolicitors"</see> class.
	''' </summary>
	''' <param name="info"></param>
	''' <param name="context"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' Deserialization constructor that the Serializable attribute relies on; all restoring is
		' left to the base.
		MyBase.New(info, context)
	End Sub
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Only an empty name is replaced, so a name given through the (Name, ParentObject)
        ' constructor survives.
        If Name.Length = 0 Then Name = "FundRaisingSolicitors"
        MilerelNamespace = NamespaceEnum.FundRaisingInfo

        ' Each declared type is paired with the type App.GetAPITypeForInterface returns for it,
        ' and the schema and the base collection read these four fields later.
        _List = GetType(FundRaisingSolicitors)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(FundRaisingSolicitor)
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the FundRaisingSolicitor at the given index, or Nothing when the index is out of range.
    ''' </summary>
    ''' <param name="nIndex"></param>
    ''' <returns>FundRaisingSolicitor</returns>
    ''' <remarks></remarks>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingSolicitor
        Get
            ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes 3
            ' and -1 both give Nothing, and index 2 gives the last item.
            If nIndex >= 0 And nIndex < Count Then
                Return CType(MyBase.Item(nIndex), FundRaisingSolicitor)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Methods"

#Region "Search Functions"

#Region "Single Item"
	''' <summary>
    ''' Returns the item based on the criteria in a Predicate function using Find instead of FindAll
	''' </summary>
    ''' <param name="Match">Predicate delgate which defines the search criteria</param>
    ''' <returns>FundRaisingSolicitor</returns>
    ''' <remarks></remarks>
    Public Function Find(ByVal Match As Predicate(Of FundRaisingSolicitor)) As FundRaisingSolicitor
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingSolicitor))")

        ' A missing predicate is rejected before Expand runs, so a bad call costs no expansion.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")

        ' The search runs over whatever Expand returns rather than only over the items already
        ' held.
        Dim fc = Expand()

        ' FirstOrDefault stops at the first item the predicate accepts and yields Nothing when
        ' none match.
        Return fc.Select(Function(obj) CType(obj, FundRaisingSolicitor)).Where(Function(obj) Match(obj)).FirstOrDefault()

    End Function
#End Region

#Region "Collection"
	''' <summary>
	''' Searches for fundraisingsolicitors based on the criteria in a Predicate function
	''' </summary>
    ''' <param name="Match">Predicate delgate which defines the search criteria</param>
    ''' <returns>List(Of FundRaisingSolicitor)</returns>
    ''' <remarks></remarks>
    Public Function FindAll(ByVal Match As Predicate(Of FundRaisingSolicitor)) As List(Of FundRaisingSolicitor)
	    ' Same search as Find, but it keeps every match instead of stopping at the first.
	    _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingSolicitor))")

	    If Match Is Nothing Then Throw New ArgumentNullException("Match")

	    Dim fc = Expand()

	    ' Returns a new List that is empty when nothing matches, never Nothing.
	    Return fc.Select(Function(obj) CType(obj, FundRaisingSolicitor)).Where(Function(obj) Match(obj)).ToList()

	End Function
#End Region

#End Region

#Region "Methods"
    ''' <summary>
    ''' Expands the list of collection even further
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Function Expand() As FundRaisingSolicitors
        _logger.Debug(BusinessContext, "Executing Expand()")

        ' Shadows hides the base Expand only for callers typed as FundRaisingSolicitors; a call
        ' through a base-typed reference reaches the base version and returns the base type.
        Return CType(MyBase.Expand(), FundRaisingSolicitors)
    End Function

    ''' <summary>
    ''' Expands based on the appended filter
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingSolicitors
        ' Passes the extra filter to the base Expand and casts the result to this collection type.
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

        Return CType(MyBase.Expand(newFilter), FundRaisingSolicitors)
    End Function

    ''' <summary>
    ''' The append flag is passed through untouched, and what it changes is decided by the base
    ''' Expand.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingSolicitors
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        Return CType(MyBase.Expand(newFilter, append), FundRaisingSolicitors)
    End Function

#End Region

    ''' <summary>
    ''' The five arguments match the five key positions in the schema: OrganizationId 1,
    ''' OrganizationUnitId 2, SolicitorMasterCustomer 3, SolicitorSubCustomer 4, BeginDate 5.
    ''' </summary>
    Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, SolicitorMasterCustomer As String, SolicitorSubCustomer As Integer, BeginDate As Date)
        _logger.Debug(BusinessContext,"Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal SolicitorMasterCustomer As String,ByVal SolicitorSubCustomer As Integer,ByVal BeginDate As Date)")

        ' The filter is reset first so that only these five values shape the following Fill.
        Filter.Reset()
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("SolicitorMasterCustomer", SolicitorMasterCustomer)
        ' Filter values are strings, so the numbers are converted. Sub customer 7 becomes "7", and
        ' a midnight BeginDate converts with CStr to its date part only.
        Filter.Add("SolicitorSubCustomer", CStr(SolicitorSubCustomer))
        Filter.Add("BeginDate", CStr(BeginDate))
        ' The parameterless Fill runs with the filter just built.
        Fill()
    End Sub


#Region "Add Remove"

    ''' <summary>
    ''' Adds a FundRaisingSolicitor object to the collection.
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Overloads Function Add(ByVal Item As FundRaisingSolicitor) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingSolicitor)")

        ' The base Add result is ignored, and the returned index assumes the item went to the end.
        ' With two items already present the result is 2.
        MyBase.Add(Item)
        Return Count - 1
    End Function

    ''' <summary>
    ''' Creates and Adds a FundRaisingSolicitor object to the collection.
    ''' </summary>
    ''' <returns>FundRaisingSolicitor</returns>
    ''' <remarks></remarks>
    Public Overridable Overloads Function Add() As FundRaisingSolicitor
        _logger.Debug(BusinessContext, "Executing Add()")

        ' The base collection creates and adds the new item; this overload only casts it to
        ' FundRaisingSolicitor.
        Return CType(MyBase.Add(), FundRaisingSolicitor)
    End Function

    ''' <summary>
    ''' Removes a FundRaisingSolicitor object from the collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Shadows Sub Remove(ByVal Item As FundRaisingSolicitor)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingSolicitor)")

        ' Removal is left entirely to the base collection.
        MyBase.Remove(Item)
    End Sub

#End Region

#Region "Schema Definition"

    ''' <summary>
    ''' The optional arguments override the schema name and item caption; Nothing or an empty string
    ''' falls back to the defaults below.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        Dim ListSchema As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            ListSchema.Name = strFullName
        Else
            ' Needs _List, which InitializeClass sets.
            ListSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            ListSchema.ItemCaption = strItemCaption
        Else
            ListSchema.ItemCaption = "Fundraising Solicitor"
        End If
        ' Rows come from the FND_SOLICITOR table. The table is read as a plain table
        ' (DatabaseObjectTypeEnum.Table), not another kind of database object.
        ListSchema.TableName = "FND_SOLICITOR"
        ListSchema.UsePrimarySearchGroup = True
        ListSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

' New rows start active.
Dim objActiveFlag As New BooleanValuePropertyInfo With
{
    .Name = "ActiveFlag",
    .ColumnName = "ACTIVE_FLAG",
    .Type = GetType(System.Boolean),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Active Flag",
    .IsValueType = True,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "YES_NO",
    .AccessModifier = AccessModifiers.Public,
    .DefaultValue = True
}
ListSchema.Add(objActiveFlag)

' The required audit user is limited to 20 characters, the same length as ChangedBy.
Dim objAddedBy As New StringValuePropertyInfo With
{
    .Name = "AddedBy",
    .ColumnName = "ADDOPER",
    .Type = GetType(System.String),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Added By",
    .IsValueType = True,
    .IsRequired = True,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "USER_ID",
    .AccessModifier = AccessModifiers.Public,
    .MinLength = 0,
    .MaxLength = 20
}
ListSchema.Add(objAddedBy)

' DateTime.Today is the local machine's date, read when this schema is built rather than when a
' row is added. BeginDate instead uses App.ServerDateTime.
Dim objAddedOn As New DateValuePropertyInfo With
{
    .Name = "AddedOn",
    .ColumnName = "ADDDATE",
    .Type = GetType(System.DateTime),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Added On",
    .IsValueType = True,
    .IsRequired = True,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "datetime",
    .AccessModifier = AccessModifiers.Public,
    .DefaultValue = DateTime.Today.Date
}
ListSchema.Add(objAddedOn)

' Fifth key part. It defaults to the server's date at schema build time.
Dim objBeginDate As New DateValuePropertyInfo With
{
    .Name = "BeginDate",
    .ColumnName = "BEGIN_DATE",
    .Type = GetType(System.DateTime),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Begin Date",
    .IsValueType = True,
    .IsRequired = True, .KeyPosition = 5,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "datetime",
    .AccessModifier = AccessModifiers.Public,
    .DefaultValue = App.ServerDateTime.Date
}
' Like every key column here, BeginDate is read-only on update, so a saved row's key cannot be
' changed.
objBeginDate.IsReadOnly.OnUpdate = True
ListSchema.Add(objBeginDate)

Dim objChangedBy As New StringValuePropertyInfo With
{
    .Name = "ChangedBy",
    .ColumnName = "MODOPER",
    .Type = GetType(System.String),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Changed By",
    .IsValueType = True,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "USER_ID",
    .AccessModifier = AccessModifiers.Public,
    .MinLength = 0,
    .MaxLength = 20
}
ListSchema.Add(objChangedBy)

Dim objChangedOn As New DateValuePropertyInfo With
{
    .Name = "ChangedOn",
    .ColumnName = "MODDATE",
    .Type = GetType(System.DateTime),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Changed On",
    .IsValueType = True,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "datetime",
    .AccessModifier = AccessModifiers.Public
}
ListSchema.Add(objChangedOn)

Dim objComments As New StringValuePropertyInfo With
{
    .Name = "Comments",
    .ColumnName = "COMMENTS",
    .Type = GetType(System.String),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Comments",
    .IsValueType = True,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "COMMENTS_LONG",
    .AccessModifier = AccessModifiers.Public,
    .MinLength = 0,
    .MaxLength = 2000
}
ListSchema.Add(objComments)

' Required, starting at 0, and bounded to plus or minus 999999999999.
Dim objConcurrencyId As New LongValuePropertyInfo With
{
    .Name = "ConcurrencyId",
    .ColumnName = "CONCURRENCY_ID",
    .Type = GetType(System.Int64),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Concurrency Id",
    .IsValueType = True,
    .IsRequired = True,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "CONCURRENCY_ID",
    .AccessModifier = AccessModifiers.Public,
    .DefaultValue = 0,
    .MinValue = -999999999999,
    .MaxValue = 999999999999
}
ListSchema.Add(objConcurrencyId)

' The only date column here with neither a default nor a required flag.
Dim objEndDate As New DateValuePropertyInfo With
{
    .Name = "EndDate",
    .ColumnName = "END_DATE",
    .Type = GetType(System.DateTime),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "End Date",
    .IsValueType = True,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "datetime",
    .AccessModifier = AccessModifiers.Public
}
ListSchema.Add(objEndDate)

' First key part: at most 8 characters, required, and fixed once saved.
Dim objOrganizationId As New StringValuePropertyInfo With
{
    .Name = "OrganizationId",
    .ColumnName = "ORG_ID",
    .Type = GetType(System.String),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Organization Id",
    .IsValueType = True,
    .IsRequired = True,
    .KeyPosition = 1,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "ORG",
    .AccessModifier = AccessModifiers.Public,
    .MinLength = 0,
    .MaxLength = 8
}
objOrganizationId.IsReadOnly.OnUpdate = True
ListSchema.Add(objOrganizationId)

' Second key part, with the same ORG reference type and 8-character limit as OrganizationId.
Dim objOrganizationUnitId As New StringValuePropertyInfo With
{
    .Name = "OrganizationUnitId",
    .ColumnName = "ORG_UNIT_ID",
    .Type = GetType(System.String),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Organization Unit Id",
    .IsValueType = True,
    .IsRequired = True,
    .KeyPosition = 2,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "ORG",
    .AccessModifier = AccessModifiers.Public,
    .MinLength = 0,
    .MaxLength = 8
}
objOrganizationUnitId.IsReadOnly.OnUpdate = True
ListSchema.Add(objOrganizationUnitId)

' Third key part. Its maximum length is the CUS / CUSTOMER_ID_LENGTH application parameter,
' fetched from the cache with a fresh BusinessContext each time the schema is built; CInt throws
' if that value is not numeric.
Dim objSolicitorMasterCustomer As New StringValuePropertyInfo With
{
    .Name = "SolicitorMasterCustomer",
    .ColumnName = "SOLICITOR_MAST_CUST",
    .Type = GetType(System.String),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Solicitor Master Customer",
    .IsValueType = True,
    .IsRequired = True,
    .KeyPosition = 3,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "CUSTOMER_ID",
    .AccessModifier = AccessModifiers.Public,
    .MinLength = 0,
    .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
}
objSolicitorMasterCustomer.IsReadOnly.OnUpdate = True
ListSchema.Add(objSolicitorMasterCustomer)

' Fourth key part, limited to 0 through 99 and defaulting to 0.
Dim objSolicitorSubCustomer As New IntegerValuePropertyInfo With
{
    .Name = "SolicitorSubCustomer",
    .ColumnName = "SOLICITOR_SUB_CUST",
    .Type = GetType(System.Int32),
    .PropertyType = PropertyTypeEnum.Value,
    .Caption = "Solicitor Sub Customer",
    .IsValueType = True,
    .IsRequired = True,
    .KeyPosition = 4,
    .IsNumberGeneratedUpfront = False,
    .Unicode = False,
    .TypeRef = "SUB_SEQUENCE",
    .AccessModifier = AccessModifiers.Public,
    .DefaultValue = 0,
    .MinValue = 0,
    .MaxValue = 99
}
objSolicitorSubCustomer.IsReadOnly.OnUpdate = True
ListSchema.Add(objSolicitorSubCustomer)

        ' The schema takes effect only once it is added to Schemas, after all its columns have
        ' been attached.
        Schemas.Add(ListSchema)

        _logger.Debug("Exiting InitializeSchema")

    End Sub
#End Region

#Region "Property Descriptors"

    ''' <summary>
    ''' Returns the property descriptors of the FundRaisingSolicitor implementation type.
    ''' </summary>
    ''' <returns>PropertyDescriptorCollection</returns>
    ''' <remarks></remarks>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Works without an instance and describes the item's implementation type, not the declared
        ' FundRaisingSolicitor type.
        Dim itemType As Type = App.GetAPITypeForInterface(GetType(FundRaisingSolicitor))
        ' FlattenHierarchy lets a public shared PropertyDescriptors method inherited from a base
        ' class of the item type be found as well.
        Dim descriptorMethod As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If descriptorMethod Is Nothing Then
            ' With no such method, the standard TypeDescriptor view of the implementation type is
            ' returned.
            Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
        Else
            ' The shared method is called with no target and no arguments, and its result is cast
            ' to a PropertyDescriptorCollection.
            Return CType(descriptorMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

#End Region

#End Region

End Class

End Namespace

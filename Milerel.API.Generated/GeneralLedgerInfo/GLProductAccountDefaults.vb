Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging
Namespace GeneralLedgerInfo
#Region "Accounting_GL_Info Business Object"
<System.Serializable(), System.ComponentModel.Bindable(True), _
 System.ComponentModel.ListBindable(True), _
 System.ComponentModel.Description("GLProductAccountDefaults")>
Public Class GLProductAccountDefaults

    Inherits BusinessObjectCollection
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    

#Region "Constructors"
    Public Sub New()
        MyBase.New()


    End Sub

    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor. The collection's state is restored by the base class.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Initialize Schema"

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Only an empty name is replaced, so a name given through the Name/ParentObject
        ' constructor is kept.
        If Me.Name.Length = 0 Then Me.Name = "GLProductAccountDefaults"
        MilerelNamespace = NamespaceEnum.GeneralLedgerInfo
        ' InitializeSchema falls back to _List.FullName for the schema name, so _List must be
        ' assigned before the schema is built. _List and _Item hold the interface types, and the
        ' concrete types are resolved through [Global].App at run time.
        _List = GetType(GLProductAccountDefaults)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(GLProductAccountDefault)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region "Methods - Item"
    ''' <summary>
    ''' GL Product Account Default item
    ''' </summary>
    ''' <param name="nIndex">GL Product Account Default Index</param>
    ''' <value>Index to the GLProductAccountDefaults collection.</value>
    ''' <remarks>Implements an indexed Item that contains the GL Product Account Default objects.</remarks>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As GLProductAccountDefault
        Get
            ' An index outside 0 to Count - 1 returns Nothing instead of throwing, so callers must
            ' check the result. With 3 items, for example, indexes -1 and 3 both give Nothing. And
            ' evaluates both sides, which is harmless here because neither comparison can fail.
            If (nIndex >= 0 And nIndex < Me.Count) Then
                Return CType(MyBase.Item(nIndex), GLProductAccountDefault)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    '''     Searches the general ledger collection for the first GLProductAccountDefault 
    '''     object the condition defined by the specific predicate.
    ''' </summary>
    ''' <param name="Match">Predicate that defines conditions to search.</param>
    ''' <returns>GLProductAccountDefault object if one exists, otherwise returns nothing.</returns>
    ''' <remarks>
    '''    Elements of the current collection are individually passed to the Predicate delegate, 
    '''    moving forward in the general ledger items as long as the delegate returns false. Under 
    '''    this condition, the first occurrence for which the delegate returns true
    '''    and return that element; otherwise, returns thta element type's default value. 
    '''    Uses the default equality comparer to compare elements.
    ''' </remarks>
    Public Function Find(ByVal Match As Predicate(Of GLProductAccountDefault)) As GLProductAccountDefault
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of GLProductAccountDefault))")

        ' The null check comes before Expand, so a missing predicate fails before the collection
        ' is expanded.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' The search runs over what Expand() returns, not over the items already held in Me. Each
        ' element is cast with CType, so an element that is not a GLProductAccountDefault raises
        ' InvalidCastException. FirstOrDefault returns Nothing when no element matches or the
        ' sequence is empty.
        Return Expand().Select(Of GLProductAccountDefault)(Function(obj As BusinessObject) CType(obj, GLProductAccountDefault)).Where(Function(obj As GLProductAccountDefault) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    '''     Searches the general ledger collection for all GLProductAccountDefault 
    '''     objects the condition defined by the specific predicate.
    ''' </summary>
    ''' <param name="Match">Predicate that defines conditions to search.</param>
    ''' <returns>Collection of GLProductAccountDefault objects that match the predicate.</returns>
    ''' <remarks>
    '''    Elements of the current collection are individually passed to the Predicate, 
    '''    starting with the first element and ending at the last element.
    ''' </remarks>
    Public Function FindAll(ByVal Match As Predicate(Of GLProductAccountDefault)) As List(Of GLProductAccountDefault)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of GLProductAccountDefault))")

        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        ' Returns an empty list, never Nothing, when no element matches. Items keep the order in
        ' which Expand() yields them.
        Return Expand().Select(Of GLProductAccountDefault)(Function(obj As BusinessObject) CType(obj, GLProductAccountDefault)).Where(Function(obj As GLProductAccountDefault) Match(obj)).ToList()
    End Function
#End Region

#Region "Methods - Expand"
    ''' <summary>
    ''' Gets the GLProductAccountDefaults associated with this collection.
    ''' </summary>
    ''' <returns>GL Product Account Default collection.</returns>
    ''' <remarks></remarks>
    Public Overloads Function Expand() As GLProductAccountDefaults
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        ' CType throws InvalidCastException if the base Expand returns an object that is not a
        ' GLProductAccountDefaults.
        Return CType(MyBase.Expand(), GLProductAccountDefaults)
    End Function

    ''' <summary>
    ''' Gets the GLProductAccountDefaults associated with this collection using the 
    ''' Filter specified
    ''' </summary>
    ''' <param name="newFilter">Used to fill the collection.</param>
    ''' <returns>GL Product Account Default Collection that is filtered.</returns>
    ''' <remarks></remarks>
    Public Overloads Function Expand(ByVal newFilter As Filter) As GLProductAccountDefaults
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        Return CType(MyBase.Expand(newFilter), GLProductAccountDefaults)
    End Function

    ''' <summary>
    ''' Gets the GLProductAccountDefaults associated with this collection using the 
    ''' Filter specified
    ''' </summary>
    ''' <param name="newFilter">Used to fill the collection.</param>
    ''' <param name="append"> if set to true, then it creates new filter and uses that for expand otherwise assigns to current collection.</param>
    ''' <returns>GL Product Account Default collection that is filtered.</returns>
    ''' <remarks></remarks>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLProductAccountDefaults
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        ' append is passed through unchanged, and its effect lies in the base Expand.
        Return CType(MyBase.Expand(newFilter, append), GLProductAccountDefaults)
    End Function

#End Region

#Region "Methods - Fill"
    ''' <summary>
    ''' Loads the GL Product Account Defaults based on supplied mapping information.
    ''' </summary>
    ''' <param name="OrganizationId">Organization</param>
    ''' <param name="OrganizationUnitId">Organization Unit</param>
    ''' <param name="Subsystem">Product or Service "Subsystem"</param>
    ''' <remarks>The collection is loaded when the Expand method runs.</remarks>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Subsystem As String)

        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Subsystem As String)")

        ' Reset clears any earlier conditions so they do not combine with these three. The filter
        ' uses property names, not column names, and the three values cover key positions 1 to 3
        ' of the schema.
        Me.Filter.Reset()
        Me.Filter.Add("OrganizationId", OrganizationId)
        Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Me.Filter.Add("Subsystem", Subsystem)
        Fill()

    End Sub
#End Region
#Region "Methods - Add"
    ''' <summary>
    ''' Adds a new GL Product Account Default to the
    ''' collection.
    ''' </summary>
    ''' <param name="Item">GL Product Account Default to be added to the
    ''' list.</param>
    ''' <returns>The index of the new item.</returns>
    ''' <remarks>Use the Add method to add new item to the
    ''' list.</remarks>
    Public Overridable Overloads Function Add(ByVal Item As GLProductAccountDefault) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLProductAccountDefault)")

        MyBase.Add(Item)
        ' The index is derived from the count after the base Add, which presumes the item was
        ' placed at the end. With 4 items afterwards, for example, the result is 3.
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' Adds a new GL Product Account Default to the
    ''' collection.
    ''' </summary>
    ''' <returns>The new GL Product Account Default object.</returns>
    ''' <remarks>The new GL Product Account Default is added to the end
    ''' of the list.</remarks>
    Public Overridable Overloads Function Add() As GLProductAccountDefault
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        ' The base creates the new item, and CType fails if that item is not a
        ' GLProductAccountDefault.
        Return CType(MyBase.Add(), GLProductAccountDefault)
    End Function

#End Region
#Region "Methods - Remove"
    ''' <summary>
    ''' Removes the specified GL Product Account Default object from the collection.
    ''' </summary>
    ''' <param name="Item">GL Product Account Default object to be removed from the list.</param>
    Public Overridable Overloads Sub Remove(ByVal Item As GLProductAccountDefault)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLProductAccountDefault)")

        ' The cast to BusinessObject makes the call bind to the base class's Remove that takes a
        ' BusinessObject, rather than to this typed overload.
        Call MyBase.Remove(CType(Item, BusinessObject))

    End Sub
#End Region
#Region "Methods - Initialize Schema and Expand"
    ''' <summary>
    ''' Initializes the schema for the GL Product Account Default.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        ' strFullName and strItemCaption override the defaults only when they are neither Nothing
        ' nor empty. Otherwise the schema takes the list interface's full name and a fixed
        ' caption.
        Dim ocs As New Schema
        'To handle CXi Bug, we are writing this code here.
        If Not String.IsNullOrEmpty(strFullName) Then
            ocs.Name = strFullName
        Else
            ocs.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            ocs.ItemCaption = strItemCaption
        Else
            ocs.ItemCaption = "GL Product Account Default"
        End If
        ocs.TableName = "FGL_PRODUCT_ACCOUNT_DEFAULT"
        'Adding filer to data source changes the behavior of auto fill tableadapter query which results into automatic populating of values into property for updates. 
        'On the other hand, In the AddWithFilter condition, we are not filtering any column that result into generation of all join query.
        'This results in failure to search by other column's value without specifying filter condition.
        ocs.UsePrimarySearchGroup = True
        ' Marks the data source as a table.
        ocs.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' Define new Schema properties
        Dim op As New StringValuePropertyInfo With {
        .Name = "AddedBy",
        .ColumnName = "ADDOPER",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Added by",
        .IsValueType = True,
        .IsRequired = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "USER_ID",
        .AccessModifier = AccessModifiers.Public,
        .MaxLength = 20}
        ' AddedBy and ChangedBy are capped at 20 characters, but only AddedBy is marked required.
        ocs.Add(op)
        Dim oa As New DateValuePropertyInfo With {
        .Name = "AddedOn",
        .ColumnName = "ADDDATE",
        .Type = GetType(DateTime),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Added on",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "datetime",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(oa)
        ' This and the other ACCOUNT_NO columns are neither required nor given a MaxLength.
        Dim ob As New StringValuePropertyInfo With {
        .Name = "AgencyDeferredDiscAccount",
        .ColumnName = "AGENCY_DEFERRED_DISC_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Agency Deferred Discount Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(ob)
        Dim oc As New StringValuePropertyInfo With {
        .Name = "AgencyDiscAccount",
        .ColumnName = "AGENCY_DISC_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Agency Discount Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(oc)
        Dim od As New StringValuePropertyInfo With {
        .Name = "ARAccount",
        .ColumnName = "AR_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "AR Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(od)
        Dim oe As New StringValuePropertyInfo With {
        .Name = "CancellationAccount",
        .ColumnName = "CANCELLATION_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Cancellation Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(oe)
        ' Of is a Visual Basic keyword, so this variable name must be bracketed.
        Dim [of] As New StringValuePropertyInfo With {
        .Name = "ChangedBy",
        .ColumnName = "MODOPER",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Modified by",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "USER_ID",
        .AccessModifier = AccessModifiers.Public,
        .MaxLength = 20}
        ocs.Add([of])
        Dim og As New DateValuePropertyInfo With {
        .Name = "ChangedOn",
        .ColumnName = "MODDATE",
        .Type = GetType(DateTime),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Modified on",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "datetime",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(og)
        Dim oh As New LongValuePropertyInfo With {
        .Name = "ConcurrencyId",
        .ColumnName = "CONCURRENCY_ID",
        .Type = GetType(Long),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Concurrency ID",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "CONCURRENCY_ID",
        .AccessModifier = AccessModifiers.Public,
        .MinValue = 0,
        .MaxValue = 999999999999}
        ' ConcurrencyId is limited to 0 through 999999999999, twelve digits, which fits well
        ' inside the Long range.
        ocs.Add(oh)
        Dim oi As New StringValuePropertyInfo With {
        .Name = "DeferredDiscountAccount",
        .ColumnName = "DEFERRED_DISCOUNT_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Deferred Discount Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(oi)
        Dim oj As New StringValuePropertyInfo With {
        .Name = "DeferredShippingAccount",
        .ColumnName = "DEFERRED_SHIPPING_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Deferred Shipping Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(oj)
        Dim ok As New StringValuePropertyInfo With {
        .Name = "DiscountAccount",
        .ColumnName = "DISCOUNT_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Discount Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(ok)
        Dim ol As New StringValuePropertyInfo With {
        .Name = "FundRaisingAssetAccount",
        .ColumnName = "FND_ASSET_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Fundraising Asset Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(ol)
        Dim om As New StringValuePropertyInfo With {
        .Name = "InKindExpenseAccount",
        .ColumnName = "IN_KIND_EXPENSE_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "In Kind Expense Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(om)
        ' Key position 1. OrganizationId and OrganizationUnitId are both required, use TypeRef ORG
        ' and are limited to 8 characters.
        Dim onn As New StringValuePropertyInfo With {
        .Name = "OrganizationId",
        .ColumnName = "ORG_ID",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Organization",
        .IsValueType = True,
        .IsRequired = True,
        .KeyPosition = 1,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ORG",
        .AccessModifier = AccessModifiers.Public,
        .MaxLength = 8}
        ocs.Add(onn)
        ' Key position 2.
        Dim oo As New StringValuePropertyInfo With {
        .Name = "OrganizationUnitId",
        .ColumnName = "ORG_UNIT_ID",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Org Unit",
        .IsValueType = True,
        .IsRequired = True,
        .KeyPosition = 2,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ORG",
        .AccessModifier = AccessModifiers.Public,
        .MaxLength = 8}
        ocs.Add(oo)
        Dim op1 As New StringValuePropertyInfo With {
        .Name = "PPLAccount",
        .ColumnName = "PPL_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Prepayment Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(op1)
        Dim oq As New StringValuePropertyInfo With {
        .Name = "SpaceCreditAccount",
        .ColumnName = "SPACE_CREDIT_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Space Credit Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(oq)
        Dim orr As New StringValuePropertyInfo With {
        .Name = "TradeForServicesAccount",
        .ColumnName = "TRADE_FOR_SERVICES_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Trade for Services Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(orr)
        Dim os As New StringValuePropertyInfo With {
        .Name = "WriteoffAccount",
        .ColumnName = "WRITEOFF_ACCOUNT",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Value,
        .Caption = "Write-off Account",
        .IsValueType = True,
        .IsNumberGeneratedUpfront = False,
        .Unicode = False,
        .TypeRef = "ACCOUNT_NO",
        .AccessModifier = AccessModifiers.Public}
        ocs.Add(os)
        Dim ot As New CodePropertyInfo With {
        .LookupType = LookupEnums.LookupConfigType.LookupApp,
        .LookupName = "AppSubsystemProductLookup",
        .Name = "Subsystem",
        .ColumnName = "SUBSYSTEM",
        .Type = GetType(String),
        .PropertyType = PropertyTypeEnum.Code,
        .Caption = "Subsystem",
        .IsValueType = True,
        .IsRequired = True,
        .KeyPosition = 3,
        .Unicode = False,
        .TypeRef = "SUBSYSTEM_CODE",
        .AccessModifier = AccessModifiers.Public}
        ' Subsystem is key position 3, so it cannot be changed on update. Together with
        ' OrganizationId and OrganizationUnitId it forms the key.
        ot.IsReadOnly.OnUpdate = True
        ' AppSubsystemProductLookup is queried with PRODUCT_FLAG set to "Y". Changing this value
        ' changes which subsystem codes the lookup offers.
        ot.Parameters.Add(New CodeParameter("PRODUCT_FLAG", "Y", False))
        ocs.Add(ot)
        ' The schema is registered only after all 21 columns have been added to it.
        Schemas.Add(ocs)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Looks for a public static PropertyDescriptors on the concrete item type, including one
    ''' inherited from a base class (FlattenHierarchy). It is invoked with no target and no
    ''' arguments. If no such method exists, the descriptors come from TypeDescriptor for that type.
    ''' </summary>
    Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim tp As System.Type = [Global].App.GetAPITypeForInterface(GetType(GLProductAccountDefault))
        Dim _method As System.Reflection.MethodInfo = tp.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)
        If (_method Is Nothing) Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(tp)
        Else
            Return CType(_method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function
#End Region
End Class
#End Region
End Namespace

Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.API.Extension
Imports TIMSS.Shared

#Region "Generated Code"
'------------------------------ GENERATED CODE --------------------------------------
' DON'T WRITE CODE BETWEEN THIS MARK AND THE 'END OF GENERATED CODE' MARK
' ANY CODE HERE WILL BE DESTROYED BY THE CODE GENERATOR
'------------------------------- GENERATED CODE -------------------------------------
Namespace CustomerInfo
#Region "Business Object"
#Region "constructors"
''' <summary>
''' Defines the properties and methods for the 'Customer Potential Oneclick Duplicate' Business Object.
''' </summary>
<Serializable(),
Description("CustomerPotentialOneclickDuplicates"),
Bindable(True),
ListBindable(True),
CodeAnalysis.SuppressMessage("Microsoft.Globalization",
                                "CA1303:Do not pass literals as localized parameters")>
Public Class CustomerPotentialOneclickDuplicates
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' One logger is shared by all instances of the class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Create a new 'Customer Potential Oneclick Duplicate' instance.
    ''' </summary>
    Public Sub New()
        ' default constructor
    End Sub

    ''' <summary>
    ''' Create a new 'Customer Potential Oneclick Duplicate' instance given a User ID, Org ID, Org Unit ID.
    ''' </summary>
    ''' <param name="UserId"> a valid User Id</param>
    ''' <param name="OrgId"> a valid Org Id </param>
    ''' <param name="OrgUnitId"> a valid Org Unit Id</param>
    ''' <remarks> This overload is for custom development only.</remarks>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
        ' default constructor
    End Sub

    ''' <summary>
    ''' Create a new 'Customer Potential Oneclick Duplicate' instance given a 'Name' and a reference to a BusinessObject Instance
    ''' </summary>
    ''' <param name="Name"> the Name of this BusinessObject</param>
    ''' <param name="ParentObject"> the instance of the BusinessObject that will contain the 'CustomerPotentialOneclickDuplicate' instance.</param>
    ''' <remarks>This constructor cannot be used to Load the Object because the key is not provided, and Potential Duplicate Customer Infos are designed to be Created, or Found in a Collection.</remarks>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
        'default
    End Sub

    ''' <summary>
    ''' This constructor is required for passing an instance to a remote domain, and should not be used.
    ''' </summary>
    ''' <param name="info">Serialization information.</param>
    ''' <param name="context">Streaming context.</param>
    ''' <remarks>Required for serialization.</remarks>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                   ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Deserialization calls this constructor; without it an instance cannot be passed to a
        ' remote domain.
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Life Cycle Methods"
    ''' <summary>
    ''' Override this method to perform Initialization procedures.
    ''' <para>This method is automatically called when the object is constructed, and when the Object is reset.</para>
    ''' </summary>
    ''' <remarks>  Initialize any variables, arrays, etc. in this method.
    ''' </remarks>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' A name already given, for instance through the Name and ParentObject constructor, is
        ' kept; only an empty name gets the default.
        If Name.Length = 0 Then
            Name = "CustomerPotentialOneclickDuplicates"
        End If
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
        ' _List and _Item hold the declared types; _ListType and _ItemType hold the types App
        ' returns for them, so each declared type must be set before its lookup.
        Me._List = GetType(CustomerPotentialOneclickDuplicates)
        Me._ListType = App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(CustomerPotentialOneclickDuplicate)
        Me._ItemType = App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region "Private Methods"
#End Region

#Region "Public Methods"
#Region "Customer Potential Oneclick Duplicate Subclass Methods"
    ''' <summary>
    ''' Corresponds to ActiveRecord bracket property [1]
    ''' </summary>
    ''' <param name="nIndex">the index into the collection</param>
    ''' <remarks>
    ''' Collection getter for extracting a single item from the Customer Potential Oneclick Duplicates 
    ''' by its ordinal position in the contained List.
    ''' </remarks>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CustomerPotentialOneclickDuplicate
        Get
            ' A negative or too large index returns Nothing rather than throwing, so callers must
            ' test the result. And evaluates both comparisons, which does no harm here because
            ' neither has side effects.
            If (nIndex >= 0) And (nIndex < DirectCast(Me, Collections.Generic.List(Of BusinessObject)).Count) Then
                Return DirectCast(MyBase.Item(nIndex), CustomerPotentialOneclickDuplicate)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns a single item in the list based on the match criteria.
    ''' </summary>
    ''' <param name="Match">The <see cref="Predicate"/> to use when selecting the item.</param>
    Public Overloads Function Find(ByVal Match As Predicate(Of CustomerPotentialOneclickDuplicate)) As CustomerPotentialOneclickDuplicate
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerPotentialOneclickDuplicate))")
        If Match Is Nothing Then
            ' The predicate is checked before Expand, so a missing predicate throws without
            ' loading anything.
            Throw New ArgumentNullException("Match")
        End If
        ' Expand runs first, so a search loads every object the collection owns before testing
        ' any. The first match in list order is returned, or Nothing when none matches.
        Return Me.Expand().Select(Of CustomerPotentialOneclickDuplicate)(Function(obj As BusinessObject) DirectCast(obj, CustomerPotentialOneclickDuplicate)).Where(Function(o) Match(o)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Returns all items in the list that match the given search criteria
    ''' </summary>
    ''' <param name="Match">The <see cref="Predicate"/> to use when selecting the items.</param>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerPotentialOneclickDuplicate)) As Collections.Generic.List(Of CustomerPotentialOneclickDuplicate)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerPotentialOneclickDuplicate))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' The result is a new list; when nothing matches it is empty, never Nothing, and changing
        ' it does not change this collection.
        Return Me.Expand().Select(Of CustomerPotentialOneclickDuplicate)(Function(obj As BusinessObject) DirectCast(obj, CustomerPotentialOneclickDuplicate)).Where(Function(o) Match(o)).ToList
    End Function
#End Region

#Region "Collection Methods"
    ''' <summary>
    '''  Expands the list of objects
    ''' </summary>
    ''' <returns>
    '''  CustomerPotentialOneclickDuplicates instance containing the 'Customer Potential Oneclick Duplicates' that were selected.
    ''' </returns>
    ''' <remarks> 
    '''  Load all BusinessObjects owned by this collection.<par></par>
    '''  Intended for internal processing only. Custom code should not call this method. <par></par>
    ''' </remarks>
    Public Shadows Function Expand() As CustomerPotentialOneclickDuplicates
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' Shadows hides the base Expand, so a call through a base-typed reference runs the base
        ' version. The DirectCast throws if the base returns a different type.
        Return DirectCast(MyBase.Expand(), CustomerPotentialOneclickDuplicates)
    End Function

    ''' <summary>
    '''  Expands the list of objects using the given filter.
    ''' </summary>
    ''' <returns>
    '''  CustomerPotentialOneclickDuplicates instance containing the 'Customer Potential Oneclick Duplicates' that were selected.
    ''' </returns>
    ''' <param name="newFilter">the filter to use when expanding the contained List</param>
    ''' <remarks> 
    '''  Load all BusinessObjects owned by this collection.<par></par>
    '''  Intended for internal processing only. Custom code should not call this method. <par></par>
    ''' </remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerPotentialOneclickDuplicates
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), CustomerPotentialOneclickDuplicates)
    End Function

    ''' <summary>
    '''  Expand the list according to the given filter, and append it to the pre-existing list if needed.
    ''' </summary>
    ''' <param name="newFilter">the filter to use when expanding the contained List.</param>
    ''' <param name="append">if true, then append the list to the pre-existing list.</param>
    ''' <returns>
    '''  CustomerPotentialOneclickDuplicates instance containing the 'Customer Potential Oneclick Duplicates' that were selected.
    ''' </returns>
    ''' <remarks>
    '''  Intended for internal processing only. Custom code should not call this method. <par></par>
    ''' 
    ''' </remarks>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerPotentialOneclickDuplicates
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), CustomerPotentialOneclickDuplicates)
    End Function

    ''' <summary>
    ''' Load the collection of 'Customer Potential Oneclick Duplicates' that matches the given criteria.
    ''' </summary>
    ''' <param name="MasterCustomerId">a Master Customer Id</param>
    ''' <param name="SubCustomerId">a Sub Customer Id</param>
    ''' <param name="DuplicateMasterCustomerId">a Duplicate Master Customer Id</param>
    ''' <param name="DuplicateSubCustomerId">a Duplicate Sub Customer Id</param>
    ''' <remarks> 
    '''  Loads CustomerPotentialOneclickDuplicates by ID.
    ''' </remarks>
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal DuplicateMasterCustomerId As String, ByVal DuplicateSubCustomerId As Integer)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal DuplicateMasterCustomerId As String,ByVal DuplicateSubCustomerId As Integer)")
        ' Reset clears any earlier criteria first; without it the four keys would be added to a
        ' previous filter and the load could match nothing or the wrong rows.
        Me.Filter.Reset()
        Me.Filter.Add("MasterCustomerId", MasterCustomerId)
        ' The filter takes strings, so the integer keys are converted, for example 12 becomes "12"
        ' and -5 becomes "-5". No range check is made here, although the schema limits both sub
        ' IDs to -999 through 999.
        Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
        Me.Filter.Add("DuplicateMasterCustomerId", DuplicateMasterCustomerId)
        Me.Filter.Add("DuplicateSubCustomerId", CStr(DuplicateSubCustomerId))
        ' The parameterless Fill loads with the filter just built from all four key parts.
        Fill()
    End Sub

    ''' <summary>
    '''  Add the specified Customer Potential Oneclick Duplicate to this collection.
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <return>
    ''' return the position in which the item was added
    ''' </return>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Overloads Function Add(ByVal Item As CustomerPotentialOneclickDuplicate) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerPotentialOneclickDuplicate)")
        DirectCast(Me, Collections.Generic.List(Of BusinessObject)).Add(Item)
        ' The item is always appended at the end, so its index is Count - 1; adding to a
        ' collection of three items returns 3. No check is made for Nothing or for an entry with
        ' the same four keys.
        Return DirectCast(Me, Collections.Generic.List(Of BusinessObject)).Count - 1
    End Function

    ''' <summary>
    '''  Creates and adds an Customer Potential Oneclick Duplicate to this collection.
    ''' </summary>
    ''' <remarks>
    '''  The instance returned is a BusinessObject, and should be cast if that data type is needed:
    ''' </remarks>
    Public Overridable Overloads Function Add() As CustomerPotentialOneclickDuplicate
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' DirectCast throws InvalidCastException if the base returns an object of any type other
        ' than CustomerPotentialOneclickDuplicate.
        Return DirectCast(MyBase.Add(), CustomerPotentialOneclickDuplicate)
    End Function

    ''' <summary>
    '''  Removes the specified Customer Potential Oneclick Duplicate.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Overloads Sub Remove(ByVal Item As CustomerPotentialOneclickDuplicate)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerPotentialOneclickDuplicate)")
        MyBase.Remove(Item)
    End Sub

#End Region

#End Region

#Region "Schema definition"
#Region "Schema initialization"
    ''' <summary>
    ''' Initializes all property meta data.
    ''' </summary>
    ''' <remarks>
    ''' Corresponds to Data Construction Schema Bracket Property [1] 
    ''' </remarks>
    <CodeAnalysis.SuppressMessage("Microsoft.Globalization",
                                  "CA1303:Do not pass literals as localized parameters")>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "",
                                             Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        ' create a new schema object.

        Dim schema As New Milerel.API.Core.Schema

        ' set the schema information
        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            ' When no full name is passed, the schema is named after the full type name held in
            ' _List, so _List must be set before the schema is built.
            schema.Name = Me._List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            schema.ItemCaption = "Customer Potential Oneclick Duplicate"
        End If
        schema.TableName = "CUS_POTENTIAL_ONECLICK_DUPLICATE"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

        '===========Create PropertyInfo for MasterCustomerId ==============================

        Dim MasterCustomerId As New StringValuePropertyInfo()
        With MasterCustomerId
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            ' KeyPosition 1 to 4 on the two master and two sub IDs makes up the composite key, in
            ' the same order Fill filters them; changing a position changes the key.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' The length limit is read from the CUS CUSTOMER_ID_LENGTH application parameter each
            ' time the schema is built, and CInt throws if that value is not numeric.
            ' DuplicateMasterCustomerId uses the same parameter, so both IDs share one limit.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        schema.Add(MasterCustomerId)

        '===========Create PropertyInfo for SubCustomerId ==============================

        Dim SubCustomerId As New IntegerValuePropertyInfo()
        With SubCustomerId
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' SubCustomerId and DuplicateSubCustomerId both accept -999 through 999.
            .MinValue = -999
            .MaxValue = 999
        End With
        schema.Add(SubCustomerId)

        '===========Create PropertyInfo for DuplicateMasterCustomerId ==============================

        Dim DuplicateMasterCustomerId As New StringValuePropertyInfo()
        With DuplicateMasterCustomerId
            .Name = "DuplicateMasterCustomerId"
            .ColumnName = "DUP_MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Duplicate Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        schema.Add(DuplicateMasterCustomerId)

        '===========Create PropertyInfo for DuplicateSubCustomerId ==============================

        Dim DuplicateSubCustomerId As New IntegerValuePropertyInfo()
        With DuplicateSubCustomerId
            .Name = "DuplicateSubCustomerId"
            .ColumnName = "DUP_SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Duplicate Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        schema.Add(DuplicateSubCustomerId)

        '===========Create PropertyInfo for AddedBy ==============================

        Dim AddedBy As New StringValuePropertyInfo()
        With AddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        schema.Add(AddedBy)

        '===========Create PropertyInfo for AddedOn ==============================

        Dim AddedOn As New DateValuePropertyInfo()
        With AddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The server time is read once, while the schema is built, and stored as the default;
            ' records created later get that stored value, not the time of their own creation.
            .DefaultValue = App.ServerDateTime
        End With
        schema.Add(AddedOn)

        '===========Create PropertyInfo for ChangedBy ==============================

        Dim ChangedBy As New StringValuePropertyInfo()
        ' ChangedBy and ChangedOn are not marked required here, unlike AddedBy and AddedOn, so
        ' they may be left empty.
        With ChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
        End With
        schema.Add(ChangedBy)

        '===========Create PropertyInfo for ChangedOn ==============================

        Dim ChangedOn As New DateValuePropertyInfo()
        With ChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(ChangedOn)

        '===========Create PropertyInfo for ConcurrencyId ==============================

        Dim ConcurrencyId As New LongValuePropertyInfo()
        With ConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            ' The range is twelve nines each way, beyond what Integer holds, which is why the
            ' column is a Long; new rows start at 0.
            .MinValue = -999999999999
            .MaxValue = 999999999999
        End With
        schema.Add(ConcurrencyId)

        Dim PotentialDuplicateCustomerInfo As New ListPropertyInfo()
        With PotentialDuplicateCustomerInfo
            .Name = "PotentialDuplicateCustomerInfo"
            .Type = GetType(Customer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
            .Caption = "Potential Duplicate Customer Info"
            .IsValueType = False
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(Customers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
            ' These pairs map this row's duplicate keys onto the Customer's own keys, so the link
            ' reaches the duplicate customer's record, not the one named by MasterCustomerId and
            ' SubCustomerId. MinOccurs 0 and MaxOccurs 1 mean it finds at most one customer and
            ' may find none.
            .Relationship.Add(New Milerel.API.Core.RelationshipPair("DuplicateSubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            .Relationship.Add(New Milerel.API.Core.RelationshipPair("DuplicateMasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))

        End With
        schema.Add(PotentialDuplicateCustomerInfo)
        ' The schema is registered only after all its properties and the customer link have been
        ' added.
        Me.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region
#End Region
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim t As Type = App.GetAPITypeForInterface(GetType(CustomerPotentialOneclickDuplicate))
        ' FlattenHierarchy lets a public static PropertyDescriptors inherited by the resolved item
        ' type be found too. More than one such public static overload makes GetMethod throw
        ' AmbiguousMatchException.
        Dim m As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", _
                                                System.Reflection.BindingFlags.FlattenHierarchy _
                                                Or System.Reflection.BindingFlags.Public _
                                                Or System.Reflection.BindingFlags.Static)
        If m Is Nothing Then
            ' Without such a method the descriptors come from TypeDescriptor for the resolved
            ' type.
            Return TypeDescriptor.GetProperties(t)
        Else
            ' The method is static, so it is invoked with no target and no arguments; it must take
            ' no parameters.
            Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class
#End Region


End Namespace
'------------------------------ GENERATED CODE --------------------------------------
' DON'T WRITE CODE BETWEEN THIS MARK AND THE 'END OF GENERATED CODE' MARK
' ANY CODE HERE WILL BE DESTROYED BY THE CODE GENERATOR
'------------------------------- END OF GENERATED CODE -------------------------------------

'------------------------------ USER CODE BELOW THIS COMMENT ------------------------------
' ANY DEVELOPER CODE HERE WILL NOT BE TOUCHED BY THE CODE GENERATOR
' WRITE CODE BELOW THIS LINE 

#End Region

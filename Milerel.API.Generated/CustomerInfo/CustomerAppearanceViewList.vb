' Provides a typed collection of CustomerAppearanceView items backed by the CUS_APPEARANCE_VW
' database view. InitializeClass records the declared list and item types and resolves their
' concrete API types; InitializeSchema then builds a Schema of columns, five key positions, code
' lookups and a related Product list, and registers it in Schemas. Fill rebuilds the filter from
' the five key values before calling the base Fill. Find and FindAll first call Expand and search
' the list it returns, not only the items already loaded. The remaining members cast base-class
' results to this list's item and list types and log each call.
#Region "Directives"

Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports Enums = TIMSS.Enumerations


#End Region

Namespace CustomerInfo

#Region "CustomerAppearanceViewList"

'''-----------------------------------------------------------------------------
''' <summary>
'''Defines schema for list object CustomerAppearanceViewList
''' </summary>
'''-----------------------------------------------------------------------------
<Serializable(), _
       Description("CustomerAppearanceViewList"), _
       ComponentModel.Bindable(True), _
       ComponentModel.ListBindable(True)> _
       Public Class CustomerAppearanceViewList

    Inherits BusinessObjectCollection

#Region "private variable"

    ''' <summary>
    ''' Shared by every instance. InitializeClass and InitializeSchema log without a
    ''' BusinessContext, while the collection members pass Me.BusinessContext so their entries carry
    ''' the caller's context.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"
    ''' <summary>
    ''' None of the constructors sets up anything itself. The name, namespace and list and item
    ''' types are set in InitializeClass, and the column layout is set in InitializeSchema.
    ''' </summary>
    Public Sub New()
        'Implicit parameterless constructor
        'never shall you call this one
        MyBase.new()
    End Sub

    ''' <summary>
    '''     explicit parameterized constructor
    ''' </summary>
    Public Sub New(ByVal UserId As String, _
                                ByVal OrgId As String, _
                                ByVal OrgUnitId As String)
        ' The user, organization and organization unit ids go to the base class unchanged.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Constructor given a parent object
    ''' </summary>
    ''' <remarks>
    '''	Creates a new object relative to a parent.  The parent object can be any physical object type,
    '''	including a list object.  This constructor must be used to create an object relative to
    '''	a parent.
    ''' </remarks>
    ''' <param name="Name" type="System.String">
    '''		<para>Name of new object to be created</para>
    ''' </param>
    ''' <param name="ParentObject" type="MilerelLibrary.BusinessObject">
    '''	<para>
    '''     Parent object.  The parent object can be any physical object type,
    '''	  including a list object.
    '''	 </para>
    ''' </param>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' A non-empty Name passed here is kept, because InitializeClass only applies its default
        ' name when Name is empty.
        MyBase.new(Name, ParentObject)

    End Sub

    ''' <summary>
    ''' Constructor for serialization 
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="context"></param>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Deserialization rebuilds the list through the base class. Keep this exact signature as
        ' long as the class stays marked Serializable.
        MyBase.new(info, context)
    End Sub

#End Region

#Region "Class Configuration related functions"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   
    '''		Object specific initialization code
    '''		
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Protected Overrides Sub InitializeClass()

        ' Entry and exit are logged without a business context, unlike the collection members
        ' below.
        _logger.Debug("Entering InitializeClass()")

        '	Set default name if none already set by constructor
        If Me.Name.Length = 0 Then
            ' The default applies only when no name was supplied. For example, constructing with
            ' ("Appearances", parent) keeps "Appearances", while the parameterless constructor
            ' ends up with "CustomerAppearanceViewList".
            Me.Name = "CustomerAppearanceViewList"
        End If


        ' The order matters here. _List must hold the declared list type before InitializeSchema
        ' falls back to _List.FullName for the schema name. _ListType and _ItemType are the
        ' concrete types that [Global].App.GetAPITypeForInterface returns for the declared _List
        ' and _Item types.
        Me.MilerelNamespace = Enums.NamespaceEnum.CustomerInfo
        '	List property is this object interfaces name
        _List = GetType(Milerel.API.Generated.CustomerInfo.CustomerAppearanceViewList)

        '	Set the ListClass name of this object, the ListClass name
        ' if the namespace of this object only given class name
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        '	Item (this list contains objects of what type?)
        '	If the namespace is missing, then the namespace of this object is assumed


        _Item = GetType(Milerel.API.Generated.CustomerInfo.CustomerAppearanceView)

        '	Set the ItemTypeName of this object, ItemTypeName if namespace of this
        '	object. Only I=class name given.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)


        ' Closes the paired debug entry written on entry.
        _logger.Debug("Exiting InitializeClass()")
    End Sub 'InitializeClass
#End Region

#Region "Collection specific property and methods"

    ''' <summary>
    ''' Any index outside 0 to Count - 1 yields Nothing instead of throwing. For example, with Count
    ''' = 3, the indexes -1 and 3 both return Nothing, and 2 returns the last item.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAppearanceView
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                ' CType raises InvalidCastException if the base collection holds an object that is
                ' not a CustomerAppearanceView.
                Return CType(MyBase.Item(nIndex), CustomerAppearanceView)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Find
    ''' </summary>
    ''' <remarks>
    '''   Returns first object found meeting match criteria, expanding if necessary using
    '''   same Filter
    ''' </remarks>
    ''' <param name="Match">(ref)Expression used to locate an object</param>
    ''' <returns>First object found matching criteria or nothing</returns>
    ''' -------------------------------------------------------------------------
    Public Function Find( _
               ByVal Match As System.Predicate(Of Milerel.API.Generated.CustomerInfo.CustomerAppearanceView) _
           ) As Milerel.API.Generated.CustomerInfo.CustomerAppearanceView
        ' The call is logged with this list's BusinessContext before the argument is checked.
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerAppearanceView))")
        ' The null check runs before Expand, so a missing predicate fails fast without populating
        ' the list.
        If Match Is Nothing Then
            Throw New System.ArgumentNullException("Match")
        End If

        ' make ourselves fully populated
        Dim oList As Milerel.API.Generated.CustomerInfo.CustomerAppearanceViewList = Me.Expand()

        ' Each element is cast to CustomerAppearanceView and then tested with Match.
        ' FirstOrDefault stops at the first item that passes and returns Nothing when the expanded
        ' list is empty or nothing matches.
        Return oList.Select(Function(obj) CType(obj, CustomerAppearanceView)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   FindAll
    ''' </summary>
    ''' <remarks>
    '''   Returns list of objects found meeting match criteria, expanding if necessary
    '''   using the same Filter
    ''' </remarks>
    ''' <param name="Match">(ref) Expression used to locate objects</param>
    ''' <returns>List of objects found matching criteria or nothing</returns>
    ''' -------------------------------------------------------------------------
    Public Function FindAll( _
               ByVal Match As System.Predicate(Of Milerel.API.Generated.CustomerInfo.CustomerAppearanceView) _
       ) As System.Collections.Generic.List(Of Milerel.API.Generated.CustomerInfo.CustomerAppearanceView)
        ' Logged the same way as Find, with the list's BusinessContext.
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAppearanceView))")
        ' As in Find, a null predicate throws before any expansion takes place.
        If Match Is Nothing Then
            Throw New System.ArgumentNullException("Match")
        End If

        ' make ourselves fully populated
        Dim oList As Milerel.API.Generated.CustomerInfo.CustomerAppearanceViewList = Me.Expand()

        ' ToList always returns a new List, which is empty rather than Nothing when no item
        ' matches. Adding to or removing from that list does not change this collection, although
        ' the items in it are the same object references.
        Return oList.Select(Function(obj) CType(obj, CustomerAppearanceView)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Expand
    ''' </summary>
    ''' <remarks>
    ''' <para>Returns expanded list based on current collection filter</para> 
    ''' </remarks>
    ''' <returns>Expanded list</returns>
    ''' -------------------------------------------------------------------------
    Public Shadows Function Expand() As CustomerAppearanceViewList

        ' Shadows hides the base Expand only for callers that hold this class's type. A call
        ' through a base-typed reference runs the base method directly and gets the uncast result.
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' The base result is cast back to this list type. CType throws InvalidCastException if the
        ' base returns a collection of another type.
        Return CType(MyBase.Expand(), CustomerAppearanceViewList)

    End Function

    ''' -------------------------------------------------------------------------
    ''' <summary>
    ''' <para>[opt - default = false] Returns expanded list based on</para>
    ''' </summary>
    ''' <remarks>
    ''' <para>Returns expanded list based on current collection filter</para> 
    ''' </remarks>
    ''' <param name="newFilter">[opt] Takes precedence over current collection filter</param>
    ''' <returns>Expanded list</returns>
    ''' -------------------------------------------------------------------------
    Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerAppearanceViewList

        ' This overload follows the same cast-and-return pattern as the parameterless Expand.
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), CustomerAppearanceViewList)

    End Function

    ''' <summary>
    ''' The append flag is passed straight to the base Expand, and what it changes is decided there.
    ''' The result is cast like the other overloads.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerAppearanceViewList

        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), CustomerAppearanceViewList)

    End Function

    ''' <summary>
    ''' Loads the rows for one appearance key. Its five arguments are the five schema properties
    ''' that carry KeyPosition 1 to 5: MasterCustomerId 1, SubCustomerId 2, ProductId 3, TableName 4
    ''' and CusrelationCode 5.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, _
                      ByVal SubCustomerId As Integer, _
                      ByVal ProductId As Long, _
                      ByVal TableName As String, _
                      ByVal CusrelationCode As String)

        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal ProductId As Long,ByVal TableName As String,ByVal CusrelationCode As String)")
        ' Reset is called before the five Add calls, so the filter is rebuilt from these arguments
        ' on every Fill.
        Me.Filter.Reset()
        Me.Filter.Add("MasterCustomerId", MasterCustomerId)
        ' The numeric keys are added as strings through CStr. For example, SubCustomerId 0 becomes
        ' "0" and ProductId 1234567 becomes "1234567".
        Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
        Me.Filter.Add("ProductId", CStr(ProductId))
        Me.Filter.Add("TableName", TableName)
        Me.Filter.Add("CusrelationCode", CusrelationCode)
        ' The parameterless base Fill runs after the filter has been built, so it loads with these
        ' five criteria.
        Me.Fill()

    End Sub


    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Add
    ''' </summary>
    ''' <remarks>
    '''   Adds item to collection. Returns index assigned to the item.
    ''' </remarks>
    ''' <param name="item">item to add to list</param>
    ''' <returns>index of the assigned item</returns>
    ''' -------------------------------------------------------------------------
    Public Overridable Function Add(ByVal Item As Milerel.API.Generated.CustomerInfo.CustomerAppearanceView) As Integer
        ' The call is logged with the list's BusinessContext before the item is appended.
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAppearanceView)")
        MyBase.Add(Item)

        ' The returned index is computed as Count - 1 after the add. For example, adding to a list
        ' that held 2 items returns 2.
        Return MyBase.Count - 1
    End Function

    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Add
    ''' </summary>
    ''' <remarks>
    '''   Create a new item and add to the collection. Returns reference
    '''   to newly created item.
    ''' </remarks>
    ''' <returns>Object reference</returns>
    ''' -------------------------------------------------------------------------
    Public Overridable Function Add() As Milerel.API.Generated.CustomerInfo.CustomerAppearanceView

        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base Add creates the new item, and this overload only casts it to
        ' CustomerAppearanceView for the caller.
        Return CType(MyBase.Add(), CustomerAppearanceView)

    End Function


    ''' -------------------------------------------------------------------------
    ''' <summary>
    '''   Remove
    ''' </summary>
    ''' <param name="item">object to remove from list</param>
    ''' <remarks>
    '''   Removes specific item from the collection.
    ''' </remarks>
    ''' -------------------------------------------------------------------------
    Public Overridable Shadows Sub Remove(ByVal Item As Milerel.API.Generated.CustomerInfo.CustomerAppearanceView)
        ' Like Expand, this method is Shadows, so only callers that hold this class's type reach
        ' it. The removal itself is done by the base Remove.
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAppearanceView)")
        MyBase.Remove(Item)
    End Sub

#End Region

#Region "InitializeSchema"
    ''' <summary>
    ''' Both arguments are optional overrides. String.IsNullOrEmpty treats Nothing and "" alike, so
    ''' either one falls back to the defaults below.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")
        Dim oSchema As Schema

        oSchema = New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            oSchema.Name = strFullName
        Else
            ' The fallback is the full name of the _List type set in InitializeClass, that is,
            ' Milerel.API.Generated.CustomerInfo.CustomerAppearanceViewList.
            oSchema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            oSchema.ItemCaption = strItemCaption
        Else
            oSchema.ItemCaption = "Customer Appearance View"
        End If
        ' The data source is a database view, which the DatabaseObjectType setting below declares
        ' explicitly.
        oSchema.TableName = "CUS_APPEARANCE_VW"
        oSchema.UsePrimarySearchGroup = True
        oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

        Dim oTmpStringVal As StringValuePropertyInfo

        ' TableName is a column of the view and also key position 4. It is also one of the five
        ' Fill criteria.
        oTmpStringVal = New StringValuePropertyInfo
        With oTmpStringVal
            .Name = "TableName"
            .ColumnName = "TABLE_NAME"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Table Name"
            .IsValueType = True
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oTmpStringVal)


        oTmpStringVal = New StringValuePropertyInfo
        With oTmpStringVal
            ' MasterCustomerId is key position 1 and is forced to upper case.
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinLength = 0
            ' The maximum length is read from the cached application parameter CUS /
            ' CUSTOMER_ID_LENGTH each time the schema is built, using a new BusinessContext rather
            ' than this list's context. CInt throws if that parameter value is not numeric.
            .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            .Capitalization = Enums.CapitalizationRuleEnum.UpperCase
        End With
        oSchema.Add(oTmpStringVal)

        Dim oTmpIntVal As IntegerValuePropertyInfo

        ' SubCustomerId is key position 2, with values limited to the range -999 to 999.
        oTmpIntVal = New IntegerValuePropertyInfo
        With oTmpIntVal
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(oTmpIntVal)

        ' Evaluation is optional and plays no part in the key.
        oTmpStringVal = New StringValuePropertyInfo
        With oTmpStringVal
            .Name = "Evaluation"
            .ColumnName = "EVALUATION"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Evaluation"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oTmpStringVal)


        ' StartTimeOffset and the Duration property that follows share the required range of -999
        ' to 999.
        oTmpIntVal = New IntegerValuePropertyInfo
        With oTmpIntVal
            .Name = "StartTimeOffset"
            .ColumnName = "START_TIME_OFFSET"
            .Type = GetType(Integer)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Start Time Offset"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(oTmpIntVal)

        oTmpIntVal = New IntegerValuePropertyInfo
        With oTmpIntVal
            .Name = "Duration"
            .ColumnName = "DURATION"
            .Type = GetType(Integer)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Duration"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinValue = -999
            .MaxValue = 999
        End With
        oSchema.Add(oTmpIntVal)

        Dim oTmpLongVal As LongValuePropertyInfo

        ' ProductId is key position 3. Its limits of plus or minus 999999999999999999, eighteen
        ' nines, fit well inside the range of Long.
        oTmpLongVal = New LongValuePropertyInfo
        With oTmpLongVal
            .Name = "ProductId"
            .ColumnName = "PRODUCT_ID"
            .Type = GetType(Long)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Product Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinValue = -999999999999999999
            .MaxValue = 999999999999999999
        End With
        oSchema.Add(oTmpLongVal)


        ' ParentProduct has the same PRODUCT_CODE type and 24-character limit as ProductCode. It
        ' is also the value the Product relationship below pairs on.
        oTmpStringVal = New StringValuePropertyInfo
        With oTmpStringVal
            .Name = "ParentProduct"
            .ColumnName = "PARENT_PRODUCT"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Parent Product"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(oTmpStringVal)

        oTmpStringVal = New StringValuePropertyInfo
        With oTmpStringVal
            .Name = "ProductCode"
            .ColumnName = "PRODUCT_CODE"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Product Code"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 24
        End With
        oSchema.Add(oTmpStringVal)

        ' LongName has its own limit of 1000 characters, unlike the 8000 used for the varchar text
        ' columns.
        oTmpStringVal = New StringValuePropertyInfo
        With oTmpStringVal
            .Name = "LongName"
            .ColumnName = "LONG_NAME"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Long Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_LONG_DESCRIPTION"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 1000
        End With
        oSchema.Add(oTmpStringVal)


        Dim oTmpDateVal As DateValuePropertyInfo

        ' StartDate and StartTime are both typed as Date, and neither has a length or range limit.
        oTmpDateVal = New DateValuePropertyInfo
        With oTmpDateVal
            .Name = "StartDate"
            .ColumnName = "START_DATE"
            .Type = GetType(Date)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Start Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enums.AccessModifiers.Public
        End With
        oSchema.Add(oTmpDateVal)


        oTmpDateVal = New DateValuePropertyInfo
        With oTmpDateVal
            .Name = "StartTime"
            .ColumnName = "START_TIME"
            .Type = GetType(Date)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Start Time"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enums.AccessModifiers.Public
        End With
        oSchema.Add(oTmpDateVal)


        ' AbstractId uses the same Long range as ProductId but is not required and not part of the
        ' key.
        oTmpLongVal = New LongValuePropertyInfo
        With oTmpLongVal
            .Name = "AbstractId"
            .ColumnName = "ABSTRACT_ID"
            .Type = GetType(Long)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Abstract Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinValue = -999999999999999999
            .MaxValue = 999999999999999999
        End With
        oSchema.Add(oTmpLongVal)


        ' Title is the only property in this schema marked IsAvailableforAdvancedSearch.
        oTmpStringVal = New StringValuePropertyInfo
        With oTmpStringVal
            .Name = "Title"
            .ColumnName = "TITLE"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Title"
            .IsValueType = True
            .IsRequired = True
            .IsAvailableforAdvancedSearch = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = Enums.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        oSchema.Add(oTmpStringVal)


        Dim oTmpCodeVal As CodePropertyInfo
        'code table
        oTmpCodeVal = New CodePropertyInfo
        ' Each code property looks up its values through AppCodeLookup with a Subsystem and a Type
        ' parameter. CusrelationCode is also key position 5.
        With oTmpCodeVal
            .LookupType = LookupEnums.LookupConfigType.CodeType
            .LookupName = "AppCodeLookup"
            .Name = "CusrelationCode"
            .ColumnName = "CUSRELATION_CODE"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Code
            .Caption = "Cusrelation Code"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 5
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enums.AccessModifiers.Public

            ' CusrelationCode uses the MTG subsystem with the CUSRELATION type.
            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "CUSRELATION", False))
        End With
        oSchema.Add(oTmpCodeVal)
        'code table
        oTmpCodeVal = New CodePropertyInfo
        ' RelationStatusCode is required but not a key. Its lookup uses the MTG subsystem with the
        ' RELATION_STATUS type.
        With oTmpCodeVal
            .LookupType = LookupEnums.LookupConfigType.CodeType
            .LookupName = "AppCodeLookup"
            .Name = "RelationStatusCode"
            .ColumnName = "RELATION_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Code
            .Caption = "Relation Status Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enums.AccessModifiers.Public

            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "RELATION_STATUS", False))
        End With
        oSchema.Add(oTmpCodeVal)
        'code table
        oTmpCodeVal = New CodePropertyInfo
        ' GradeCode looks up MTG codes of the GRADE type.
        With oTmpCodeVal
            .LookupType = LookupEnums.LookupConfigType.CodeType
            .LookupName = "AppCodeLookup"
            .Name = "GradeCode"
            .ColumnName = "GRADE_CODE"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Code
            .Caption = "Grade Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enums.AccessModifiers.Public

            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "GRADE", False))
        End With
        oSchema.Add(oTmpCodeVal)
        'code table
        oTmpCodeVal = New CodePropertyInfo
        ' AbstractVersionCode is the only code property here that uses the ABS subsystem. The
        ' other four use MTG.
        With oTmpCodeVal
            .LookupType = LookupEnums.LookupConfigType.CodeType
            .LookupName = "AppCodeLookup"
            .Name = "AbstractVersionCode"
            .ColumnName = "ABSTRACT_VERSION_CODE"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Code
            .Caption = "Abstract Version Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enums.AccessModifiers.Public

            .Parameters.Add(New CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New CodeParameter("Type", "ABSTRACT_VERSION", False))
        End With
        oSchema.Add(oTmpCodeVal)

        'code table
        oTmpCodeVal = New CodePropertyInfo
        ' ProductClassCode looks up MTG codes of the PRODUCT_CLASS type.
        With oTmpCodeVal
            .LookupType = LookupEnums.LookupConfigType.CodeType
            .LookupName = "AppCodeLookup"
            .Name = "ProductClassCode"
            .ColumnName = "PRODUCT_CLASS_CODE"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Code
            .Caption = "Product Class Code"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = Enums.AccessModifiers.Public

            .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
            .Parameters.Add(New CodeParameter("Type", "PRODUCT_CLASS", False))
        End With
        oSchema.Add(oTmpCodeVal)

        Dim oTmpUnBoundVal As StringValuePropertyInfo
        ' MeetingName is the only value property without a ColumnName, so no column of the view is
        ' mapped to it.
        oTmpUnBoundVal = New StringValuePropertyInfo
        With oTmpUnBoundVal
            .Name = "MeetingName"
            .Type = GetType(String)
            .PropertyType = Enums.PropertyTypeEnum.Value
            .Caption = "Meeting Name"
            .IsValueType = True
            .AccessModifier = Enums.AccessModifiers.Public
        End With
        oSchema.Add(oTmpUnBoundVal)

        Dim oTmpListVal As ListPropertyInfo
        ' Product links each appearance to at most one product: the relationship is OneToOne, with
        ' MinOccurs 0 and MaxOccurs 1. The product is drawn from the Products collection.
        oTmpListVal = New ListPropertyInfo
        With oTmpListVal
            .Name = "Product"
            .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
            .PropertyType = Enums.PropertyTypeEnum.List
            .Caption = "Product"
            .IsValueType = False
            .AccessModifier = Enums.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = Enums.RelationshipTypeEnum.OneToOne
            ' Both pairs name ParentProduct first, paired with ParentProduct and ProductCode
            ' respectively, and both use the Copy propagation flag.
            .Relationship.Add(New RelationshipPair("ParentProduct", "ParentProduct", True, Enums.ValuePropogationFlags.Copy))
            .Relationship.Add(New RelationshipPair("ParentProduct", "ProductCode", True, Enums.ValuePropogationFlags.Copy))
        End With
        oSchema.Add(oTmpListVal)

        ' The schema is registered only after every property has been added to it.
        Schemas.Add(oSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Property Descriptor Collection code
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' The descriptors come from the concrete item type, which is resolved from the
        ' CustomerAppearanceView interface rather than from this list.
        Dim type As System.Type = [Global].App.GetAPITypeForInterface(GetType(CustomerAppearanceView))


        ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method that
        ' the concrete type inherits from a base class.
        Dim oMethodInfo As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' If no such method exists, the standard TypeDescriptor properties of the concrete type
        ' are returned instead.
        If oMethodInfo Is Nothing Then
            Return TypeDescriptor.GetProperties(type)
        Else
            ' The method is static, so it is invoked with no target and no arguments, and its
            ' result is cast to a PropertyDescriptorCollection.
            Return CType(oMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function


#End Region


End Class ' CustomerAppearanceViewList

#End Region

End Namespace

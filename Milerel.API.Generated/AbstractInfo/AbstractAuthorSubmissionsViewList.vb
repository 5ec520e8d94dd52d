' Holds a typed collection of abstract-author submission rows and describes how each row maps onto
' the ABS_AUTHOR_SUBMISSIONS_VW database view. InitializeClass records the declared list and item
' types and the concrete types the app maps them to. InitializeSchema builds one Schema with a
' property descriptor per view column and registers it. The typed Item, Add, Remove, Expand, Find
' and FindAll members wrap the BusinessObject-based base members and cast results to
' AbstractAuthorSubmissionsView. Fill(id) replaces the current Filter with a single key condition
' before loading. PropertyDescriptors finds binding metadata through reflection on the mapped item
' type.
Imports System.Reflection
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization


Namespace AbstractInfo
''' <summary>
''' Serializable works with the SerializationInfo constructor below, so instances can round-trip
''' through runtime serialization. Bindable and ListBindable mark the list for data-binding
''' designers.
''' </summary>
<System.Serializable(),DescriptionAttribute("AbstractAuthorSubmissionsViewList"),Bindable(True),ListBindable(True)>
Public Class AbstractAuthorSubmissionsViewList
    Inherits BusinessObjectCollection
        
    ''' <summary>
    ''' One logger shared by every instance. Each member writes entry, exit or execution traces to
    ''' it at Debug level.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
         
    ''' <summary>
    ''' Adds no setup of its own, so whatever the base constructor does is all the initialization
    ''' this overload gets.
    ''' </summary>
    Sub New()
    End Sub
    
    ''' <summary>
    ''' Passes the user, organization and organization-unit identifiers straight to the base, which
    ''' owns them.
    ''' </summary>
    Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

	''' <summary>
	''' Use this when the list belongs to a parent business object. A non-empty Name given here
	''' survives InitializeClass, which only fills in a default when Name is empty.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
    End Sub
        
    ''' <summary>
    ''' Deserialization constructor. The base rebuilds the list's state from info, and this class
    ''' adds nothing of its own.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
	    MyBase.New(info, context)
	End Sub
        
    ''' <summary>
    ''' Sets the identity the base collection works from: its name, its namespace, the declared list
    ''' and item types, and the concrete types the app maps them to. InitializeSchema reads
    ''' _List.FullName when it gets no name, so _List has to be set before that runs.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Reading Length expects Name to be an object, not Nothing. Only an empty name is
        ' replaced, so a name supplied through the constructor is kept.
        If Me.Name.Length = 0 Then
			Me.Name = "AbstractAuthorSubmissionsViewList"
		End If
		Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.AbstractInfo
        ' _List and _Item keep the declared types. _ListType and _ItemType keep whatever types
        ' GetAPITypeForInterface returns for them, which may be registered replacements.
        _List = GetType(AbstractAuthorSubmissionsViewList)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(AbstractAuthorSubmissionsView)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)
        
        _logger.Debug("Exiting InitializeClass()")
    End Sub
      
    ''' <summary>
    ''' Shadows the base indexer with a typed result. An out-of-range index returns Nothing instead
    ''' of throwing. With Count = 3, indexes 0 to 2 return items, while 3 or -1 return Nothing.
    ''' Callers must check for Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As AbstractAuthorSubmissionsView
        Get
            If (nIndex >= 0 And nIndex < Me.Count) Then
		        ' DirectCast throws InvalidCastException if the stored object is not an
		        ' AbstractAuthorSubmissionsView or a subtype of it.
		        Return DirectCast(MyBase.Item(nIndex), AbstractAuthorSubmissionsView)
		    Else
		        Return Nothing
		    End If
	    End Get
	End Property   
    	
    ''' <summary>
    ''' Returns the first item, in list order, for which Match is true, or Nothing when none match.
    ''' A Nothing predicate is rejected before Expand is called, so an invalid call causes no
    ''' loading.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of AbstractAuthorSubmissionsView)) As AbstractAuthorSubmissionsView
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of AbstractAuthorSubmissionsView))")
        If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If

		' The search runs over the list that Expand returns, not over Me directly. Whatever Expand
		' adds is visible to the predicate.
		Dim self As AbstractAuthorSubmissionsViewList = Me.Expand()

		' Each element is cast before the predicate sees it, so an element of another type throws
		' InvalidCastException. FirstOrDefault stops at the first match, so later elements are not
		' tested.
		Return self.Select(Function(obj As BusinessObject) DirectCast(obj, AbstractAuthorSubmissionsView)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
    End Function
               
    ''' <summary>
    ''' Same precondition and Expand step as Find, but collects every match. The result is always a
    ''' new List holding the same item references in list order. It is empty rather than Nothing
    ''' when nothing matches.
    ''' </summary>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of AbstractAuthorSubmissionsView)) As List(Of AbstractAuthorSubmissionsView)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of AbstractAuthorSubmissionsView))")
        If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If

		Dim self As AbstractAuthorSubmissionsViewList = Me.Expand()

		Return self.Select(Function(obj As BusinessObject) DirectCast(obj, AbstractAuthorSubmissionsView)).Where(Function(obj) Match.Invoke(obj)).ToList()
    End Function
            
    ''' <summary>
    ''' Hides the base Expand so callers get the typed list. The cast fails if the base returns an
    ''' object that is not this class or a subclass.
    ''' </summary>
    Public Overloads Function Expand() As AbstractAuthorSubmissionsViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), AbstractAuthorSubmissionsViewList)
    End Function

    ''' <summary>
    ''' Passes newFilter to the base Expand and casts the result the same way as the parameterless
    ''' overload.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter) As AbstractAuthorSubmissionsViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), AbstractAuthorSubmissionsViewList)
    End Function

    ''' <summary>
    ''' The append flag goes to the base unchanged. What it does there is decided by the base
    ''' Expand.
    ''' </summary>
    Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AbstractAuthorSubmissionsViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), AbstractAuthorSubmissionsViewList)
    End Function
            
    
    ''' <summary>
    ''' Loads the rows for one AbstractSubmissionAuthorId, the only column the schema marks with a
    ''' KeyPosition. For example, Fill(42) leaves the filter holding just AbstractSubmissionAuthorId
    ''' = "42" and then runs the ordinary Fill. The method is Overridable, so a subclass can change
    ''' how the key is applied.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal AbstractSubmissionAuthorId As Long)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal AbstractSubmissionAuthorId As Long)")

		' Clears earlier conditions first. Without this, a filter left over from a previous Fill
		' or set by a caller would be combined with the key and could narrow or empty the result.
		Me.Filter.Reset()
		' The filter takes string values, so the Long key is converted with CStr. For example,
		' 123456 becomes "123456".
		Me.Filter.Add("AbstractSubmissionAuthorId", CStr(AbstractSubmissionAuthorId))
		' The parameterless Fill reads the filter built just above, so the two filter steps must
		' come before this call.
		Me.Fill()
    End Sub
        
    
    ''' <summary>
    ''' Typed add that returns the position of the new item. With two items already present, Count
    ''' becomes 3 after the add and the method returns 2. That equals the item's index when the base
    ''' appends at the end.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As AbstractInfo.AbstractAuthorSubmissionsView) As Integer
	    _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As AbstractInfo.AbstractAuthorSubmissionsView)")

        ' Casting to BusinessObject makes overload resolution pick the base Add(BusinessObject).
        ' Passing the typed item instead would call this same method again and recurse without
        ' end.
        Me.Add(DirectCast(Item, BusinessObject))
		Return Me.Count - 1
    End Function
    
    ''' <summary>
    ''' The base Add creates and inserts a new blank item. This overload only casts it so callers
    ''' can set its typed properties directly.
    ''' </summary>
    Public Overridable Overloads Function Add() As AbstractInfo.AbstractAuthorSubmissionsView
	    _logger.Debug(Me.BusinessContext, "Executing Add()")

		Return DirectCast(MyBase.Add(), AbstractAuthorSubmissionsView)
    End Function

    ''' <summary>
    ''' Typed front for the base Remove. The cast only widens, so it cannot fail.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As AbstractInfo.AbstractAuthorSubmissionsView)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As AbstractInfo.AbstractAuthorSubmissionsView)")

        MyBase.Remove(DirectCast(Item, BusinessObject))
    End Sub
                
    ''' <summary>
    ''' Builds the schema for this view. strFullName and strItemCaption are optional overrides.
    ''' Nothing and an empty string both fall back to the defaults: the declared list type's full
    ''' name and the fixed caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim objSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema

        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            ' Depends on InitializeClass having set _List. Otherwise this line throws
            ' NullReferenceException.
            objSchema.Name = Me._List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
	        objSchema.ItemCaption = strItemCaption
		else
            objSchema.ItemCaption = "Abstract Author Submissions View"
		End If

        ' TableName and DatabaseObjectType together tell the base that this schema maps onto a
        ' database view, not a table.
        objSchema.TableName = "ABS_AUTHOR_SUBMISSIONS_VW"

		objSchema.UsePrimarySearchGroup = True
		objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View
            
        
        ' Each block below fills in one property descriptor. Name is the .NET property, ColumnName
        ' is the view column, TypeRef is a domain type name, and the min/max or length settings
        ' limit the allowed values. KeyPosition 1 appears only on this property, which makes it
        ' the sole key column.
        Dim propAbstractSubmissionAuthorId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
        With propAbstractSubmissionAuthorId
                .Name = "AbstractSubmissionAuthorId"
            .ColumnName = "ABS_SUBMISSION_AUTHOR_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Abstract Submission Author Id"
                .IsValueType = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinValue = 0
            ' The upper bound of twelve nines caps the identifier at twelve decimal digits.
            ' AbstractSubmissionId uses the same range.
            .MaxValue = 999999999999
        End With
        objSchema.Add(propAbstractSubmissionAuthorId)
                
        Dim propMasterCustomerId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propMasterCustomerId
                .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            ' The limit is read when the schema is built, from the cached application parameter
            ' CUSTOMER_ID_LENGTH under subsystem CUS, using a fresh BusinessContext. CInt throws
            ' if the stored parameter value is not numeric, and that aborts schema construction.
            .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            ' Customer ids are forced to upper case. The organization and organization-unit ids
            ' further down follow the same rule.
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema.Add(propMasterCustomerId)
                
        Dim propSubCustomerId As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
        With propSubCustomerId
                .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinValue = 0
            ' SubCustomerId is required and limited to 0 through 999, three digits at most.
            .MaxValue = 999
        End With
        objSchema.Add(propSubCustomerId)
                
        Dim propFirstName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propFirstName
                .Name = "FirstName"
            .ColumnName = "FIRST_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "First Name"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 40
        End With
        objSchema.Add(propFirstName)
                
        Dim propLastName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propLastName
                .Name = "LastName"
            .ColumnName = "LAST_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Last Name"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "LAST_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 60
            ' Last names get proper-case capitalization, while first names get no capitalization
            ' rule.
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase
        End With
        objSchema.Add(propLastName)
                
        Dim propLabelName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propLabelName
                .Name = "LabelName"
            .ColumnName = "LABEL_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Label Name"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FULL_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 80
        End With
        objSchema.Add(propLabelName)
                
        Dim propEmailAddress As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propEmailAddress
                .Name = "EmailAddress"
            .ColumnName = "EMAIL_ADDRESS"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Email Address"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "EMAIL_ADDRESS"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 100
            .ValidationExpression = "^.+@\w+.\w+"
        End With
        objSchema.Add(propEmailAddress)
                
        Dim propPhone As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propPhone
                .Name = "Phone"
            .ColumnName = "PHONE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Phone"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "EMAIL_ADDRESS"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 100
        End With
        objSchema.Add(propPhone)
                
        Dim propFax As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propFax
                .Name = "Fax"
            .ColumnName = "FAX"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Fax"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "EMAIL_ADDRESS"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 100
        End With
        objSchema.Add(propFax)
                
        Dim propPrimaryAuthorFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
        With propPrimaryAuthorFlag
                .Name = "PrimaryAuthorFlag"
            .ColumnName = "PRIMARY_AUTHOR_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Primary Author Flag"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            ' The primary-author flag uses the YES_NO domain and defaults to False when no value
            ' is supplied.
            .DefaultValue = False
        End With
        objSchema.Add(propPrimaryAuthorFlag)
                
        Dim propAbstractSubmissionId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
        With propAbstractSubmissionId
                .Name = "AbstractSubmissionId"
            .ColumnName = "ABS_SUBMISSION_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Abstract Submission Id"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "NUMERIC_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinValue = 0
            .MaxValue = 999999999999
        End With
        objSchema.Add(propAbstractSubmissionId)
                
        Dim propOrganizationId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propOrganizationId
                .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            ' Organization and organization-unit ids are both required, up to 8 characters, and
            ' upper-cased.
            .MaxLength = 8
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema.Add(propOrganizationId)
                
        Dim propOrganizationUnitId As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propOrganizationUnitId
                .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 8
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        objSchema.Add(propOrganizationUnitId)
                
        Dim propAbstractCallCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propAbstractCallCode
                .Name = "AbstractCallCode"
            .ColumnName = "ABS_CALL_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Abstract Call Code"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 24
        End With
        objSchema.Add(propAbstractCallCode)
                
        Dim propSubmissionTypeCode As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propSubmissionTypeCode
                .Name = "SubmissionTypeCode"
            .ColumnName = "SUBMISSION_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Submission Type Code"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 24
        End With
        objSchema.Add(propSubmissionTypeCode)
                
        ' Date properties set no MinValue or MaxValue, so only their Date type constrains them. Of
        ' the three dates, only ExternalStatusDate is required.
        Dim propSubmissionDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
        With propSubmissionDate
                .Name = "SubmissionDate"
            .ColumnName = "SUBMISSION_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Submission Date"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(propSubmissionDate)
                
        Dim propExternalStatusDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
        With propExternalStatusDate
                .Name = "ExternalStatusDate"
            .ColumnName = "EXTERNAL_STATUS_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "External Status Date"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(propExternalStatusDate)
                
        Dim propInternalStatusDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
        With propInternalStatusDate
                .Name = "InternalStatusDate"
            .ColumnName = "INTERNAL_STATUS_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Internal Status Date"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        objSchema.Add(propInternalStatusDate)
                
        Dim propAlternateSubmissionNumber As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propAlternateSubmissionNumber
                .Name = "AlternateSubmissionNumber"
            .ColumnName = "ALTERNATE_SUBMISSION_NUMBER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Alternate Submission Number"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            .MaxLength = 12
        End With
        objSchema.Add(propAlternateSubmissionNumber)
                
        Dim propLengthInMinutes As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
        With propLengthInMinutes
                .Name = "LengthInMinutes"
            .ColumnName = "LENGTH_IN_MINUTES"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Length In Minutes"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COUNT_SMALL"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinValue = 0
            ' The duration is required and must lie between 0 and 99999 minutes.
            .MaxValue = 99999
        End With
        objSchema.Add(propLengthInMinutes)
                
        Dim propTitle As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
        With propTitle
                .Name = "Title"
            .ColumnName = "TITLE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Title"
                .IsValueType = True
                .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinLength = 0
            ' Title is required and allows up to 500 characters, the longest limit in this schema.
            .MaxLength = 500
        End With
        objSchema.Add(propTitle)
                
        Dim propSubmissionAverageScore As Milerel.API.Core.DecimalValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo
        With propSubmissionAverageScore
                .Name = "SubmissionAverageScore"
            .ColumnName = "SUBMISSION_AVERAGE_SCORE"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Submission Average Score"
                .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "PERCENTAGE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .MinValue = -999.999D
            ' The score allows -999.999 through 999.999, which means up to three digits on each
            ' side of the decimal point.
            .MaxValue = 999.999D
        End With
        objSchema.Add(propSubmissionAverageScore)
                
        ' Code properties take their values from the AppCodeLookup lookup instead of a min/max
        ' range. The Subsystem and Type parameters pick the code list. Here that is subsystem ABS,
        ' type CALL_TYPE, and the blocks below differ only in the Type value and whether they are
        ' required.
        Dim propCallTypeCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
        With propCallTypeCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DistributedData
                .LookupName = "AppCodeLookup"
                .Name = "CallTypeCode"
            .ColumnName = "CALL_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Call Type Code"
                .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CALL_TYPE", False))
        End With
        objSchema.Add(propCallTypeCode)
                
        Dim propAuthorRoleCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
        With propAuthorRoleCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DistributedData
                .LookupName = "AppCodeLookup"
                .Name = "AuthorRoleCode"
            .ColumnName = "AUTHOR_ROLE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Author Role Code"
                .IsValueType = True
                .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "AUTHOR_ROLE", False))
        End With
        objSchema.Add(propAuthorRoleCode)
                
        Dim propExternalStatusCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
        With propExternalStatusCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DistributedData
                .LookupName = "AppCodeLookup"
                .Name = "ExternalStatusCode"
            .ColumnName = "EXTERNAL_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "External Status Code"
                .IsValueType = True
                .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "EXTERNAL_STATUS", False))
        End With
        objSchema.Add(propExternalStatusCode)
                
        Dim propInternalStatusCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
        With propInternalStatusCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DistributedData
                .LookupName = "AppCodeLookup"
                .Name = "InternalStatusCode"
            .ColumnName = "INTERNAL_STATUS_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Internal Status Code"
                .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "INTERNAL_STATUS", False))
        End With
        objSchema.Add(propInternalStatusCode)
                
        Dim propPrimaryTopicCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
        With propPrimaryTopicCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DistributedData
                .LookupName = "AppCodeLookup"
                .Name = "PrimaryTopicCode"
            .ColumnName = "PRIMARY_TOPIC_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Primary Topic Code"
                .IsValueType = True
                .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "PRIMARY_TOPIC", False))
        End With
        objSchema.Add(propPrimaryTopicCode)
                
        Dim propCategoryCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
        With propCategoryCode
            .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.DistributedData
                .LookupName = "AppCodeLookup"
                .Name = "CategoryCode"
            .ColumnName = "CATEGORY_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Category Code"
                .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "ABS", False))
            .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "CATEGORY", False))
        End With
        objSchema.Add(propCategoryCode)
                
        ' The schema is added to Schemas only after every property descriptor is attached, so a
        ' failure earlier, such as the CInt conversion, leaves nothing registered.
        Schemas.Add(objSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub
    
    		''' <summary>
    		''' Shared source of binding metadata for items of this list. It resolves the concrete
    		''' item type, then looks for a public static PropertyDescriptors method, including one
    		''' inherited from a base class. If there is no such method, it falls back to
    		''' TypeDescriptor.GetProperties on that type. If more than one matching overload
    		''' exists, GetMethod throws AmbiguousMatchException.
    		''' </summary>
    		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim entityType As Type = [Global].App.GetAPITypeForInterface(GetType(AbstractAuthorSubmissionsView))
            Dim methInfo As MethodInfo = entityType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

            If methInfo Is Nothing Then
                Return TypeDescriptor.GetProperties(entityType)
            Else
                ' The method is invoked with no target and no arguments, so it must take no
                ' parameters, or Invoke throws TargetParameterCountException. Its result must be a
                ' PropertyDescriptorCollection, or Nothing, which is passed through unchanged.
                Return DirectCast(methInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
    End Function
End Class
End Namespace

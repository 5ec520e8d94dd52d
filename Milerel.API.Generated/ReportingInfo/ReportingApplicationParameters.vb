' Defines a typed collection of ReportingApplicationParameter items stored in the
' TRS_APPL_PARAMETER table, built on the generic BusinessObjectCollection base. InitializeClass
' records the list and item types and maps each one to its runtime API type through
' App.GetAPITypeForInterface. InitializeSchema then builds a Schema that lists every column with
' its caption, size limits, defaults and code-lookup parameters, and registers it with the base.
' Fill narrows the shared Filter to the two key columns, Application and ParameterName, before
' loading, while Find and FindAll search the result of Expand with a caller's predicate. The other
' members cast base results to the typed item or collection and log each call.
Option Explicit On
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports Milerel.API.Generated.SystemCore
Imports TIMSS.Enumerations
Imports TIMSS.Shared
Imports Milerel.Logging
Namespace ReportingInfo

''' <summary>
''' The attributes make the collection serializable and let data-binding infrastructure treat it as
''' a bindable list. The class adds no state of its own beyond the shared logger, so all list
''' contents, filter and schema live in the base.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("ReportingApplicationParameters")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class ReportingApplicationParameters
	Inherits Milerel.API.Core.BusinessObjectCollection
	''' <summary>
	''' One logger is shared by every instance of the class. The Debug calls that pass
	''' BusinessContext attach the caller's context to the entry, while the initialization methods
	''' log without it.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
	'Begin class implementation 

#Region "Constructor Logic"
    ''' <summary>
    ''' Parameterless construction leaves all setup to the base constructor, which is expected to
    ''' run the InitializeClass and InitializeSchema overrides below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes the user, organization and organization-unit identifiers straight to the base, which
    ''' keeps them as the collection's context.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the collection as a named child of another business object. A non-empty Name given
    ''' here survives InitializeClass, because the default name is only applied when Name is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' This signature is the one the .NET serialization runtime uses to rebuild an ISerializable
    ''' object, so it must stay for the Serializable attribute to round-trip the collection.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region "InitializeClass Logic"
    ''' <summary>
    ''' Set up the default class properties.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' The default name is applied only when the name is blank, so a name supplied through the
        ' named constructor is kept. Name is read with .Length, so this assumes it is never
        ' Nothing at this point.
        If Me.Name.Length = 0 Then
            Me.Name = "ReportingApplicationParameters"
        End If
        Me.MilerelNamespace = NamespaceEnum.ReportingInfo
        ' _List and _Item hold the declared types, and _ListType and _ItemType hold whatever
        ' concrete types App resolves for them. The base can then create instances of the resolved
        ' types rather than of the declared ones.
        Me._List = GetType(ReportingApplicationParameters)
        Me._ListType = App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(ReportingApplicationParameter)
        Me._ItemType = App.GetAPITypeForInterface(Me._Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

#End Region

#Region "Standard Collection Logic"

    ''' <summary>
    ''' Access an item in the collection.
    ''' </summary>
    ''' <param name="nIndex">Integer - Position in the collection</param>
    ''' <value>ReportingApplicationParameter</value>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ReportingApplicationParameter
        Get
            ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2
            ' returns the third item, while 3 or -1 return Nothing, so callers must check for
            ' Nothing.
            If nIndex >= 0 And nIndex < MyBase.Count Then
                ' CType raises InvalidCastException if the base holds an element that is not a
                ' ReportingApplicationParameter.
                Return CType(MyBase.Item(nIndex), ReportingApplicationParameter)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Find the first item that matches the predicate passed in.
    ''' </summary>
    ''' <param name="Match">Predicate(Of ReportingApplicationParameter)</param>
    Public Function Find(ByVal Match As Predicate(Of ReportingApplicationParameter)) As ReportingApplicationParameter
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ReportingApplicationParameter))")
        ' The null check runs before Expand, so a missing predicate fails fast without triggering
        ' any load.
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim items = Expand()
        ' Searches the collection returned by Expand, not just the items already held, and stops
        ' at the first match. Returns Nothing when no item satisfies the predicate.
        Return items.Select(Function(obj) CType(obj, ReportingApplicationParameter)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Return all items the predicate returns true for.
    ''' </summary>
    ''' <param name="Match">Predicate(Of ReportingApplicationParameter)</param>
    ''' <Return>List(Of ReportingApplicationParameter)</return>
    Public Function FindAll(ByVal Match As Predicate(Of ReportingApplicationParameter)) As List(Of ReportingApplicationParameter)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingApplicationParameter))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim items = Expand()
        ' Unlike Find, this evaluates every expanded item and returns a new List. That list is
        ' empty rather than Nothing when nothing matches, and changes to it do not alter the
        ' collection.
        Return items.Select(Function(obj) CType(obj, ReportingApplicationParameter)).Where(Function(obj) Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Hides the base Expand overloads with versions that return the typed collection. Every
    ''' overload relies on the base returning an object of this class, or the CType cast throws.
    ''' </summary>
    Overloads Function Expand() As ReportingApplicationParameters
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), ReportingApplicationParameters)
    End Function

    ''' <summary>
    ''' Expand the collection of ReportingApplicationParameters  using the new filter passed in, merging the filter into this collection.
    ''' </summary>
    ''' <param name="newFilter">A Filter instance</param>
    '''	<Returns>A ReportingApplicationParameters </returns>
    Overloads Function Expand(ByVal newFilter As Filter) As ReportingApplicationParameters
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        ' The new filter is passed to the base, which merges it with the existing filter as
        ' described above. The cast only narrows the return type.
        Return CType(MyBase.Expand(newFilter), ReportingApplicationParameters)
    End Function

    ''' <summary>
    ''' Expand the collection of ReportingApplicationParameters using the filter passed in, optionally appending the filter to this collection.
    ''' </summary>
    ''' <param name="newFilter">A Filter instance</param>
    ''' <param name="append">True to add to this collection, False to replace it.</param>
    '''	<Returns>A ReportingApplicationParameters </returns>
    Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingApplicationParameters
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag goes unchanged to the base, which decides whether results are added to
        ' or replace the current contents.
        Return CType(MyBase.Expand(newFilter, append), ReportingApplicationParameters)
    End Function

    ''' <summary>
    ''' Fill the collection of ReportingApplicationParameters by searching on the primary search parameters.
    ''' </summary>
    ''' <param name="Application"> (Not Nullable)</param>
    ''' <param name="ParameterName"> (Not Nullable)</param>
    Public Overridable Overloads Sub Fill(ByVal Application As String, ByVal ParameterName As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal Application As String,ByVal ParameterName As String)")
        ' The filter is reset first so that criteria left over from an earlier search cannot
        ' narrow this one. The two Add calls then set exactly the Application and ParameterName
        ' key columns (KeyPosition 1 and 2 in the schema), and the parameterless Fill loads using
        ' that filter.
        Filter.Reset()
        Filter.Add("Application", Application)
        Filter.Add("ParameterName", ParameterName)
        Call Fill()
    End Sub

    ''' <summary>
    ''' Add an already created ReportingApplicationParameter to the collection
    ''' </summary>
    ''' <param name="Item">ReportingApplicationParameter</param>
    ''' <returns>Integer - The position added to the collection</returns>
    Public Overridable Overloads Function Add(ByVal Item As ReportingApplicationParameter) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingApplicationParameter)")
        ' The returned position is taken as Count - 1 after the base Add. For example, a
        ' collection holding two items reports position 2 for the newly added one.
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' Create a new ReportingApplicationParameter and add it to the collection
    ''' </summary>
    Public Overridable Overloads Function Add() As ReportingApplicationParameter
        _logger.Debug(BusinessContext, "Executing Add()")
        ' The base creates the new element, using the resolved item type set in InitializeClass,
        ' and adds it. This overload only casts it to the typed item.
        Return CType(MyBase.Add(), ReportingApplicationParameter)
    End Function

    ''' <summary>
    ''' Remove a ReportingApplicationParameter from the collection
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As ReportingApplicationParameter)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingApplicationParameter)")
        ' Removal is delegated unchanged to the base; this overload only narrows the parameter
        ' type and logs the call.
        MyBase.Remove(Item)
    End Sub

#End Region

#Region "InitializeSchema Logic"
    ''' <summary>
    ''' Builds the single schema describing how each property maps to a TRS_APPL_PARAMETER column.
    ''' Both optional arguments override defaults only when non-empty: an empty or Nothing
    ''' strFullName falls back to _List.FullName, which InitializeClass must already have set.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")


        Dim mySchema As Schema = New Schema()
        If Not String.IsNullOrEmpty(strFullName) Then
            mySchema.Name = strFullName
        Else
            mySchema.Name = Me._List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            mySchema.ItemCaption = strItemCaption
        Else
            mySchema.ItemCaption = "Reporting Application Parameter"
        End If
        mySchema.TableName = "TRS_APPL_PARAMETER"
        ' Application and ParameterName carry KeyPosition 1 and 2 below, forming the composite key
        ' that the two-argument Fill searches on. No other property in this schema sets a
        ' KeyPosition.
        mySchema.UsePrimarySearchGroup = True
        mySchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        Dim applicationInfo As New StringValuePropertyInfo
        With applicationInfo
            .Name = "Application"
            .ColumnName = "APPLICATION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Application"
            .IsValueType = True
            ' Key position 1 makes Application the first part of the composite key, matching the
            ' first value Fill adds to the filter.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "APPLICATION_CODE_MEDIUM"
            .AccessModifier = 1
            .MinLength = 0
            ' Length limits are 0 to 120 characters. With MinLength 0 an empty application value
            ' passes the length rule.
            .MaxLength = 120 'Defaults
            .Capitalization = CapitalizationRuleEnum.NoChange 'Defaults
            'End defaults
        End With
        mySchema.Add(applicationInfo)


        Dim parameterNameInfo As New StringValuePropertyInfo
        With parameterNameInfo
            .Name = "ParameterName"
            .ColumnName = "PARAMETER_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Parameter Name"
            .IsValueType = True
            ' Key position 2 makes ParameterName the second key part. It shares the 30-character
            ' limit and type reference with DatafieldName further down.
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "TABLE_VIEW_NAME"
            .AccessModifier = 1
            .MinLength = 0
            .MaxLength = 30 'Defaults
            'End defaults
        End With
        mySchema.Add(parameterNameInfo)


        Dim paramCaptionInfo As New StringValuePropertyInfo
        With paramCaptionInfo
            .Name = "ParamCaption"
            .ColumnName = "PARAM_CAPTION"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Param Caption"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COLUMN_CAPTION_MEDIUM"
            .AccessModifier = 1
            .MinLength = 0
            .MaxLength = 60 'Defaults
            'End defaults
        End With
        mySchema.Add(paramCaptionInfo)


        ' DisplayOrder accepts 0 to 999 and, unlike ParamLength, sets no DefaultValue.
        Dim displayOrderInfo As New IntegerValuePropertyInfo
        With displayOrderInfo
            .Name = "DisplayOrder"
            .ColumnName = "DISPLAY_ORDER"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Display Order"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SORT_ORDER"
            .AccessModifier = 1
            .MinValue = 0 'Defaults
            .MaxValue = 999 'Defaults
            'End defaults
        End With
        mySchema.Add(displayOrderInfo)


        Dim helpTextInfo As New StringValuePropertyInfo
        With helpTextInfo
            .Name = "HelpText"
            .ColumnName = "HELP_TEXT"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Help Text"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COMMENTS_LONG"
            .AccessModifier = 1
            .MinLength = 0
            .MaxLength = 2000 'Defaults
            'End defaults
        End With
        mySchema.Add(helpTextInfo)


        Dim defaultValueInfo As New StringValuePropertyInfo
        With defaultValueInfo
            .Name = "DefaultValue"
            .ColumnName = "DEFAULT_VALUE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Default Value"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = 1
            .MinLength = 0
            ' DefaultValue is stored as a string of up to 2000 characters whatever the parameter's
            ' datatype, so any conversion is left to the consumer.
            .MaxLength = 2000 'Defaults
            'End defaults
        End With
        mySchema.Add(defaultValueInfo)


        Dim paramLengthInfo As New IntegerValuePropertyInfo
        With paramLengthInfo
            .Name = "ParamLength"
            .ColumnName = "PARAM_LENGTH"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Param Length"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = 1
            ' ParamLength defaults to 0 and accepts -9999 to 9999, so negative lengths pass the
            ' range rule.
            .DefaultValue = 0 'Defaults
            .MinValue = -9999 'Defaults
            .MaxValue = 9999 'Defaults
            'End defaults
        End With
        mySchema.Add(paramLengthInfo)


        Dim requiredFlagInfo As New BooleanValuePropertyInfo
        With requiredFlagInfo
            .Name = "RequiredFlag"
            .ColumnName = "REQUIRED_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Required Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = 1
            ' RequiredFlag is the only Boolean here that defaults to True. AdvancedParamFlag,
            ' SpellCheckFlag, MultiSelectFlag and ReadOnlyFlag all default to False.
            .DefaultValue = True 'Defaults
            'End defaults
        End With
        mySchema.Add(requiredFlagInfo)


        Dim listSqlInfo As New StringValuePropertyInfo
        With listSqlInfo
            .Name = "ListSql"
            .ColumnName = "LIST_SQL"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "List Sql"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SQLSTATEMENT"
            .AccessModifier = 1
            .MinLength = 0
            ' ListSql is stored as text of up to 2000 characters; this schema only records its
            ' length limit.
            .MaxLength = 2000 'Defaults
            'End defaults
        End With
        mySchema.Add(listSqlInfo)


        Dim advancedParamFlagInfo As New BooleanValuePropertyInfo
        With advancedParamFlagInfo
            .Name = "AdvancedParamFlag"
            .ColumnName = "ADVANCED_PARAM_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Advanced Param Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = 1
            .DefaultValue = False 'Defaults
            'End defaults
        End With
        mySchema.Add(advancedParamFlagInfo)


        Dim spellCheckFlagInfo As New BooleanValuePropertyInfo
        With spellCheckFlagInfo
            .Name = "SpellCheckFlag"
            .ColumnName = "SPELL_CHECK_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Spell Check Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = 1
            .DefaultValue = False 'Defaults
            'End defaults
        End With
        mySchema.Add(spellCheckFlagInfo)


        Dim multiSelectFlagInfo As New BooleanValuePropertyInfo
        With multiSelectFlagInfo
            .Name = "MultiSelectFlag"
            .ColumnName = "MULTI_SELECT_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Multi Select Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = 1
            .DefaultValue = False 'Defaults
            'End defaults
        End With
        mySchema.Add(multiSelectFlagInfo)


        Dim readOnlyFlagInfo As New BooleanValuePropertyInfo
        With readOnlyFlagInfo
            .Name = "ReadOnlyFlag"
            .ColumnName = "READ_ONLY_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Read Only Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = 1
            .DefaultValue = False 'Defaults
            'End defaults
        End With
        mySchema.Add(readOnlyFlagInfo)


        Dim datafieldNameInfo As New StringValuePropertyInfo
        With datafieldNameInfo
            .Name = "DatafieldName"
            .ColumnName = "DATAFIELD_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Datafield Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "TABLE_VIEW_NAME"
            .AccessModifier = 1
            .MinLength = 0
            .MaxLength = 30 'Defaults
            'End defaults
        End With
        mySchema.Add(datafieldNameInfo)


        Dim addedByInfo As New StringValuePropertyInfo
        With addedByInfo
            .Name = "AddedBy"
            ' The audit columns use legacy names: AddedBy maps to ADDOPER, AddedOn to ADDDATE,
            ' ChangedBy to MODOPER and ChangedOn to MODDATE.
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = 1
            .MinLength = 0
            .MaxLength = 20 'Defaults
            .Capitalization = CapitalizationRuleEnum.NoChange 'Defaults
            'End defaults
        End With
        mySchema.Add(addedByInfo)


        Dim addedOnInfo As New DateValuePropertyInfo
        With addedOnInfo
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = 1
            ' The default is read from the server clock once, when the schema is built, and .Date
            ' drops the time part. A schema built at 14:30 gives a default of that day at
            ' midnight.
            .DefaultValue = App.ServerDateTime.Date 'Defaults
            'End defaults
        End With
        mySchema.Add(addedOnInfo)


        Dim changedByInfo As New StringValuePropertyInfo
        With changedByInfo
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = 1
            .MinLength = 0
            .MaxLength = 20 'Defaults
            .Capitalization = CapitalizationRuleEnum.NoChange 'Defaults
            'End defaults
        End With
        mySchema.Add(changedByInfo)


        ' ChangedOn sets no DefaultValue, unlike AddedOn, so it has no default date.
        Dim changedOnInfo As New DateValuePropertyInfo
        With changedOnInfo
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = 1
            'End defaults
        End With
        mySchema.Add(changedOnInfo)


        Dim concurrencyIdInfo As New LongValuePropertyInfo
        With concurrencyIdInfo
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = 1
            .DefaultValue = 0 'Defaults
            .MinValue = 0 'Defaults
            ' ConcurrencyId defaults to 0 and is limited to 0 through 999999999999, which needs
            ' the Long type declared here.
            .MaxValue = 999999999999L 'Defaults
            'End defaults
        End With
        mySchema.Add(concurrencyIdInfo)

        Dim apiPropertyNameInfo As New StringValuePropertyInfo
        With apiPropertyNameInfo
            .Name = "ApiPropertyName"
            .ColumnName = "API_PROPERTY_NAME"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Api Property Name"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "API_OBJ_NAME"
            .AccessModifier = 1
            .MinLength = 0
            .MaxLength = 60 'Defaults
            'End defaults
        End With
        mySchema.Add(apiPropertyNameInfo)


        ' Code properties are validated against a lookup named AppCodeLookup, and each one is
        ' filtered by a Subsystem and Type parameter pair. DatatypeCode draws from subsystem APP,
        ' type DATATYPE.
        Dim datatypeCodeInfo As New CodePropertyInfo
        With datatypeCodeInfo
            .LookupType = 0
            .LookupName = "AppCodeLookup"
            .Name = "DatatypeCode"
            .ColumnName = "DATATYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Datatype Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = 1
            .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
            .Parameters.Add(New CodeParameter("Type", "DATATYPE", False))
            'End defaults
        End With
        mySchema.Add(datatypeCodeInfo)


        Dim paramSizeCodeInfo As New CodePropertyInfo
        With paramSizeCodeInfo
            .LookupType = 0
            .LookupName = "AppCodeLookup"
            .Name = "ParamSizeCode"
            .ColumnName = "PARAM_SIZE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Param Size Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = 1
            ' ParamSizeCode is the only code property drawing from subsystem TRS rather than APP
            ' or META.
            .Parameters.Add(New CodeParameter("Subsystem", "TRS", False))
            .Parameters.Add(New CodeParameter("Type", "PARAM_SIZE", False))
            'End defaults
        End With
        mySchema.Add(paramSizeCodeInfo)


        Dim controltypeCodeInfo As New CodePropertyInfo
        With controltypeCodeInfo
            .LookupType = 0
            .LookupName = "AppCodeLookup"
            .Name = "ControltypeCode"
            .ColumnName = "CONTROLTYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Controltype Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = 1
            ' ControltypeCode and WebclientControltypeCode below use the same META / CONTROLTYPE
            ' pair, so both columns accept the same set of codes.
            .Parameters.Add(New CodeParameter("Subsystem", "META", False))
            .Parameters.Add(New CodeParameter("Type", "CONTROLTYPE", False))
            'End defaults
        End With
        mySchema.Add(controltypeCodeInfo)


        Dim convertCaseCodeInfo As New CodePropertyInfo
        With convertCaseCodeInfo
            .LookupType = 0
            .LookupName = "AppCodeLookup"
            .Name = "ConvertCaseCode"
            .ColumnName = "CONVERT_CASE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Convert Case Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = 1
            .Parameters.Add(New CodeParameter("Subsystem", "APP", False))
            .Parameters.Add(New CodeParameter("Type", "CONVERT_CASE", False))
            'End defaults
        End With
        mySchema.Add(convertCaseCodeInfo)


        Dim webclientControltypeCodeInfo As New CodePropertyInfo
        With webclientControltypeCodeInfo
            .LookupType = 0
            .LookupName = "AppCodeLookup"
            .Name = "WebclientControltypeCode"
            .ColumnName = "WEBCLIENT_CONTROLTYPE_CODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Code
            .Caption = "Webclient Controltype Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = 1
            .Parameters.Add(New CodeParameter("Subsystem", "META", False))
            .Parameters.Add(New CodeParameter("Type", "CONTROLTYPE", False))
            'End defaults
        End With
        mySchema.Add(webclientControltypeCodeInfo)

        ' The schema is registered only after every property has been added, so the base never
        ' sees a partly built schema. Properties keep the order in which they were added above.
        MyBase.Schemas.Add(mySchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

#End Region

#Region "Shared (static) object returns"
    ''' <summary>
    ''' Returns property descriptors for the runtime item type without needing an instance. It looks
    ''' through reflection for a public static PropertyDescriptors method, including inherited ones
    ''' because of FlattenHierarchy.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        Dim type = App.GetAPITypeForInterface(GetType(ReportingApplicationParameter))
        Dim propertyDescriptorsMethod = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
        If propertyDescriptorsMethod Is Nothing Then
            ' When the resolved item type has no such static method, standard TypeDescriptor
            ' reflection over that type supplies the descriptors.
            Return System.ComponentModel.TypeDescriptor.GetProperties(type)
        Else
            ' Invoke is called with no target and no arguments because the method found is static.
            ' Its result is cast directly, so a method returning any other type raises
            ' InvalidCastException.
            Return DirectCast(propertyDescriptorsMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If

    End Function
#End Region

End Class

End Namespace

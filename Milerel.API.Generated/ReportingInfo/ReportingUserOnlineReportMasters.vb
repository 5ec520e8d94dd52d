' Holds a typed list of ReportingUserOnlineReportMaster records on top of BusinessObjectCollection
' and describes how they map to the TRS_USER_ONLINE_REPORT_MASTER table. InitializeClass records
' the list and item interface types and resolves their concrete API types through
' App.GetAPITypeForInterface. InitializeSchema then builds one Schema of column metadata and
' registers it in Schemas; it reads _List, so it relies on InitializeClass having set that field
' first. Lookups (Find, FindAll) run over the result of Expand, and Fill by key resets the filter
' before loading, while the typed Add, Remove and Expand overloads forward to the base class and
' cast its results.
Imports System
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace ReportingInfo
    ''' <summary>
    ''' Marked serializable and bindable so the collection can be serialized and used as a
    ''' data-binding list source; the matching deserialization constructor appears below.
    ''' </summary>
    <Serializable>
    <System.ComponentModel.Description("ReportingUserOnlineReportMasters")>
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class ReportingUserOnlineReportMasters
        Inherits BusinessObjectCollection

        'Shared logger
        Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

      
        ''' <summary>
        ''' Each constructor forwards its arguments unchanged to BusinessObjectCollection and adds
        ''' no state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, _
                       ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection under the given name as a child of ParentObject.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor used with the Serializable attribute; the base class
        ''' restores the state from info.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the type information the base collection needs: _List and _Item hold the interface
        ''' types, while _ListType and _ItemType hold the concrete API types resolved from them.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Any name already assigned is kept; only an empty name is replaced by the default.
            If Me.Name.Length = 0 Then Me.Name = "ReportingUserOnlineReportMasters"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ReportingInfo
            _List = GetType(ReportingUserOnlineReportMasters)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ReportingUserOnlineReportMaster)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Typed indexer that returns Nothing for an out-of-range index instead of throwing; with
        ''' Count = 3, indexes 0 to 2 return items and -1 or 3 return Nothing.
        ''' </summary>
        Public Overloads Default ReadOnly Property Item(ByVal nIndex As Integer) As ReportingUserOnlineReportMaster
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' Returns the first record in the expanded collection that satisfies Match, or Nothing
        ''' when none does; a null predicate raises ArgumentNullException before any search is made.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of ReportingUserOnlineReportMaster)) As ReportingUserOnlineReportMaster
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ReportingUserOnlineReportMaster))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The query walks the result of Expand() rather than this instance directly, and
            ' FirstOrDefault yields Nothing on no match.
            Return (From obj As ReportingUserOnlineReportMaster In Expand() Where Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same search as Find but collects every match into a new List; when nothing matches the
        ''' result is an empty list, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ReportingUserOnlineReportMaster)) As List(Of ReportingUserOnlineReportMaster)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingUserOnlineReportMaster))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Return (From obj As ReportingUserOnlineReportMaster In Expand() Where Match(obj)).ToList()
        End Function


        ''' <summary>
        ''' Each Expand overload only logs, calls the base Expand and narrows the result with CType,
        ''' so at run time the base result must be of this collection type.
        ''' </summary>
        Public Overloads Function Expand() As ReportingUserOnlineReportMasters
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), ReportingUserOnlineReportMasters)
        End Function
        Public Overloads Function Expand(ByVal newFilter As Filter) As ReportingUserOnlineReportMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ReportingUserOnlineReportMasters)
        End Function

        ''' <summary>
        ''' The append flag is passed through to the base Expand without interpretation here.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingUserOnlineReportMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ReportingUserOnlineReportMasters)
        End Function

        ''' <summary>
        ''' Loads the records for one key. Calling Fill(42) resets the filter, adds the criterion
        ''' OnlineReportMasterId = 42 and then runs the parameterless Fill. Reset comes first so
        ''' that this key is the only criterion added here before the load.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OnlineReportMasterId As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OnlineReportMasterId As Integer)")
            Me.Filter.Reset()
            Me.Filter.Add("OnlineReportMasterId", OnlineReportMasterId)
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Adds an existing record and reports its index as Count - 1 after the base Add; with two
        ''' records already present the call returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As ReportingUserOnlineReportMaster) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingUserOnlineReportMaster)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Asks the base class to create and add a new record, then casts it to the item type.
        ''' </summary>
        Public Overridable Overloads Function Add() As ReportingUserOnlineReportMaster
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), ReportingUserOnlineReportMaster)
        End Function

        ''' <summary>
        ''' Typed wrapper that forwards the removal to the base collection.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As ReportingUserOnlineReportMaster)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingUserOnlineReportMaster)")
            MyBase.Remove(Item)
        End Sub


        ''' <summary>
        ''' Builds the column metadata for the table. Non-empty strFullName and strItemCaption
        ''' override the schema name and caption; otherwise the name falls back to _List.FullName,
        ''' which is why InitializeClass must run first.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim sma As Schema = New Schema()

            If (Not String.IsNullOrEmpty(strFullName)) Then
                sma.Name = strFullName
            Else
                sma.Name = _List.FullName
            End If

            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                sma.ItemCaption = strItemCaption
            Else
                sma.ItemCaption = "Reporting User Online Report Master"
            End If

            ' Physical table for every column mapped below; DatabaseObjectType is set to None.
            sma.TableName = "TRS_USER_ONLINE_REPORT_MASTER"
            sma.UsePrimarySearchGroup = True
            sma.DatabaseObjectType = DatabaseObjectTypeEnum.None

            ' KeyPosition = 1 makes this column the first key part and the only property here with
            ' a key position. Its allowed range is -999999999 to 999999999, nine digits either
            ' way.
            Dim propertyInfoOnlineReportMasterId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With propertyInfoOnlineReportMasterId
                .Name = "OnlineReportMasterId"
                .ColumnName = "ONLINE_REPORT_MASTER_ID"
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Type = GetType(Integer)
                .Caption = "Online Report Master Id"
                .TypeRef = "int"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .MinValue = -999999999
                .MaxValue = 999999999
                .Unicode = False
            End With
            sma.Add(propertyInfoOnlineReportMasterId)
            
            ' Report code, stored upper-case and limited to 120 characters.
            Dim propertyInfoReportId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With propertyInfoReportId
                .Name = "ReportId"
                .ColumnName = "REPORT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Report Id"
                .TypeRef = "APPLICATION_CODE_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .MinLength = 0
                .MaxLength = 120
                .Unicode = False
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            sma.Add(propertyInfoReportId)
            
            ' Help text and the title that follows share the COMMENTS_LONG type reference and the
            ' 2000-character limit.
            Dim propertyInfoReportHelptext As StringValuePropertyInfo = New StringValuePropertyInfo()
            With propertyInfoReportHelptext
                .Name = "ReportHelptext"
                .ColumnName = "REPORT_HELPTEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Report Helptext"
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .MinLength = 0
                .MaxLength = 2000
                .Unicode = False
            End With
            sma.Add(propertyInfoReportHelptext)
            
            Dim propertyInfoReportTitle As StringValuePropertyInfo = New StringValuePropertyInfo()
            With propertyInfoReportTitle
                .Name = "ReportTitle"
                .ColumnName = "REPORT_TITLE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Report Title"
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .MinLength = 0
                .MaxLength = 2000
                .Unicode = False
            End With
            sma.Add(propertyInfoReportTitle)
            
            ' Yes/no flag that defaults to False when no value is given.
            Dim propertyInfoFavoriteFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            With propertyInfoFavoriteFlag
                .Name = "FavoriteFlag"
                .ColumnName = "FAVORITE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Favorite Flag"
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .defaultValue = False
            End With
            sma.Add(propertyInfoFavoriteFlag)
            
            ' Upper-cased user identifier of up to 20 characters, the same USER_ID type reference
            ' that AddedBy uses.
            Dim propertyInfoUserid As StringValuePropertyInfo = New StringValuePropertyInfo()
            With propertyInfoUserid
                .Name = "Userid"
                .ColumnName = "USERID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Userid"
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .MinLength = 0
                .MaxLength = 20
                .Unicode = False
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            sma.Add(propertyInfoUserid)
            
            ' Uses the same nine-digit range as the key column but has no key position, so it only
            ' orders records.
            Dim propertyInfoDisplayOrder As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With propertyInfoDisplayOrder
                .Name = "DisplayOrder"
                .ColumnName = "DISPLAY_ORDER"
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Type = GetType(Integer)
                .Caption = "Display Order"
                .TypeRef = "int"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .MinValue = -999999999
                .MaxValue = 999999999
                .Unicode = False
            End With
            sma.Add(propertyInfoDisplayOrder)
            
            ' The property name AddedBy maps to the ADDOPER column, and AddedOn below maps to
            ' ADDDATE, so property and column names differ here.
            Dim propertyInfoAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With propertyInfoAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .MinLength = 0
                .MaxLength = 20
                .Unicode = False
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            sma.Add(propertyInfoAddedBy)
            
            ' The default is computed once, when this schema is built, from App.ServerDateTime
            ' with the time of day dropped by .Date. Records created later therefore get the date
            ' on which the schema was built, not their own creation time.
            Dim propertyInfoAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With propertyInfoAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .defaultValue = App.ServerDateTime.Date
            End With
            sma.Add(propertyInfoAddedOn)
            
            ' Long is needed because the maximum of 999999999999 (twelve digits) is beyond the
            ' range of Integer; negative values are outside the allowed range.
            Dim propertyInfoConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
            With propertyInfoConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .MinValue = 0
                .MaxValue = 999999999999
                .Unicode = False
            End With
            sma.Add(propertyInfoConcurrencyId)

            ' The schema is registered only after all ten property definitions have been added to
            ' it.
            Me.Schemas.Add(sma)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' Returns the property descriptors of the concrete item type. It looks for a public static
        ''' PropertyDescriptors method, with FlattenHierarchy so that an inherited static method
        ''' also counts, and falls back to TypeDescriptor.GetProperties when none exists.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim apiType As Type = App.GetAPITypeForInterface(GetType(ReportingUserOnlineReportMaster))
            Dim retMethod As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", _
                                                     Reflection.BindingFlags.FlattenHierarchy _
                                                     Or Reflection.BindingFlags.Static _
                                                     Or Reflection.BindingFlags.Public)
            If retMethod Is Nothing Then
                Return TypeDescriptor.GetProperties(apiType)
            Else
                ' Invoked with no target instance and no arguments, as a static method that takes
                ' no parameters.
                Return CType(retMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace

' Keeps an in-memory list of report parameter rows mapped to the TRS_USER_ONLINE_REPORT_DETAIL
' table, with each row holding a parameter name and value for a favorites report and an online
' report. InitializeClass records the list and item interface types and the concrete API types
' that App maps them to. InitializeSchema reads that list type for its default name and declares
' the column metadata. Fill narrows the shared Filter to one FavoritesReportId before loading.
' Find and FindAll search the result of Expand, and the Shadows members wrap base calls and cast
' the results to this class's own types.
Imports System.ComponentModel
Imports System.Web
Imports System.xml
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports APIProxy = TIMSS.Proxy
Imports Milerel.Common.Core

Namespace ReportingInfo
    ''' <summary>
    ''' Serializable works with the SerializationInfo constructor below so instances can be
    ''' serialized and restored, and the two binding attributes expose the class and its list to
    ''' data binding.
    ''' </summary>
    <Serializable>
    <Description("ReportingUserOnlineReportDetails")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class ReportingUserOnlineReportDetails : Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, and each public member writes a debug entry to
        ''' it on entry.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub 'New
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub 'New
        ''' <summary>
        ''' Called during deserialization and passes the stored state straight to the base
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Class Defaults"
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name that is already set is kept, and the default is used only when it is empty,
            ' so Name must not be Nothing here because its Length is read.
            If Me.Name.Length = 0 Then Me.Name = "ReportingUserOnlineReportDetails"
            Me.MilerelNamespace = NamespaceEnum.ReportingInfo
            ' InitializeSchema falls back to _List.FullName as the schema name, so that default
            ' depends on _List being set here.
            _List = GetType(ReportingUserOnlineReportDetails)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ReportingUserOnlineReportDetail)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region "Indexors"
        ''' <summary>
        ''' Shadows the base indexer so callers get a typed item, and an out-of-range index returns
        ''' Nothing instead of throwing: with Count 3, index 3 or -1 gives Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ReportingUserOnlineReportDetail
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Find"
        ''' <summary>
        ''' The null check runs before Expand, so a missing predicate never triggers a load, and the
        ''' result is the first match in the expanded list or Nothing when nothing matches.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ReportingUserOnlineReportDetail)) As ReportingUserOnlineReportDetail
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ReportingUserOnlineReportDetail))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim objExpanded As ReportingUserOnlineReportDetails = MyClass.Expand()
            Return objExpanded.Select(Of ReportingUserOnlineReportDetail)(Function(obj) CType(obj, ReportingUserOnlineReportDetail)).Where(Function(o) Match(o)).FirstOrDefault
        End Function

        ''' <summary>
        ''' The result is a new List built by ToList, empty when nothing matches, so adding to it or
        ''' removing from it does not change this collection.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ReportingUserOnlineReportDetail)) As List(Of ReportingUserOnlineReportDetail)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingUserOnlineReportDetail))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim objExpanded As ReportingUserOnlineReportDetails = MyClass.Expand()
            Return objExpanded.Select(Of ReportingUserOnlineReportDetail)(Function(obj) CType(obj, ReportingUserOnlineReportDetail)).Where(Function(o) Match(o)).ToList
        End Function

#End Region

#Region "Expand"
        ''' <summary>
        ''' Each Expand overload only passes its arguments to the base and casts the result, and
        ''' CType throws InvalidCastException if the base returns a different collection type.
        ''' </summary>
        Public Shadows Function Expand() As ReportingUserOnlineReportDetails
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, ReportingUserOnlineReportDetails)
        End Function

        Public Shadows Function Expand(newFilter As Filter) As ReportingUserOnlineReportDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ReportingUserOnlineReportDetails)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, ByVal append As Boolean) As ReportingUserOnlineReportDetails
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ReportingUserOnlineReportDetails)
        End Function
#End Region

#Region "Fill"
        ''' <summary>
        ''' Filter is reset first so earlier criteria are not combined with the new key, and the id
        ''' is sent as text, so 42 becomes "42" before the parameterless Fill loads using Filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(FavoritesReportId As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal FavoritesReportId As Integer)")
            Filter.Reset()
            Filter.Add("FavoritesReportId", CStr(FavoritesReportId))
            Fill()
        End Sub
#End Region

#Region "Add / Removal"


        ''' <summary>
        ''' The returned index assumes the base appends at the end: after adding to a list of 2,
        ''' Count is 3 and 2 is returned.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ReportingUserOnlineReportDetail) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingUserOnlineReportDetail)")
            MyBase.Add(Item)
            Return MyClass.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new item, and this overload only casts it to the typed item.
        ''' </summary>
        Public Overridable Shadows Function Add() As ReportingUserOnlineReportDetail
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add, ReportingUserOnlineReportDetail)
        End Function

        Public Overridable Sub Remove(ByVal Item As ReportingUserOnlineReportDetail)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingUserOnlineReportDetail)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema"
        ''' <summary>
        ''' Builds a single Schema and adds it to Schemas, and the optional arguments replace the
        ''' default name and caption only when they are non-empty.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim Schema As Schema = New Schema
            If Not String.IsNullOrEmpty(strFullName) Then Schema.Name = strFullName Else Schema.Name = _List.FullName
            If Not String.IsNullOrEmpty(strItemCaption) Then Schema.ItemCaption = strItemCaption Else Schema.ItemCaption = "Reporting User Online Report Detail"
            Schema.TableName = "TRS_USER_ONLINE_REPORT_DETAIL"
            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' FavoritesReportId is the only property here given a KeyPosition, and it is the same
            ' column that Fill(FavoritesReportId) filters on.
            Dim pInfo As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With pInfo
                .Name = "FavoritesReportId"
                .ColumnName = "FAVORITES_REPORT_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Favorites Report Id"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                ' Allowed values run from -999999999 to 999999999, nine digits either way, which
                ' stays inside the Integer range.
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            Schema.Add(pInfo)
            pInfo = New IntegerValuePropertyInfo()
            With pInfo
                .Name = "OnlineReportMasterId"
                .ColumnName = "ONLINE_REPORT_MASTER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Online Report Master Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            Schema.Add(pInfo)

            Dim strInfo As StringValuePropertyInfo = New StringValuePropertyInfo()
            With strInfo
                .Name = "ParameterName"
                .ColumnName = "PARAMETER_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Parameter Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' ParameterName uses the TABLE_VIEW_NAME type reference and allows at most 30
                ' characters, while ParameterValue below allows up to 2000.
                .TypeRef = "TABLE_VIEW_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
            End With
            Schema.Add(strInfo)

            strInfo = New StringValuePropertyInfo()
            With strInfo
                .Name = "ParameterValue"
                .ColumnName = "PARAMETER_VALUE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Parameter Value"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With
            Schema.Add(strInfo)

            strInfo = New StringValuePropertyInfo()
            With strInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                ' AddedBy is the only string property in this schema that states a capitalization
                ' rule, and NoChange keeps its value as entered.
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            Schema.Add(strInfo)

            Dim dtetmInfo As DateValuePropertyInfo = New DateValuePropertyInfo()
            With dtetmInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default is the server date with the time set to midnight, worked out once
                ' when the schema is built rather than when each row is added.
                .DefaultValue = App.ServerDateTime.Date
            End With
            Schema.Add(dtetmInfo)

            Dim lInfo As LongValuePropertyInfo = New LongValuePropertyInfo()
            With lInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                ' The upper limit of 999999999999 has twelve digits and is larger than Integer can
                ' hold, which is why this column uses a Long.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            Schema.Add(lInfo)

            Me.Schemas.Add(Schema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub
#End Region

#Region "Property Descriptors"
        ''' <summary>
        ''' Resolves the concrete item type, then looks for a public static PropertyDescriptors
        ''' method on it, including inherited static members through FlattenHierarchy. If one is
        ''' found it is invoked with no instance and no arguments and its result is cast. Otherwise
        ''' TypeDescriptor reflects the type's properties directly.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim t As Type = App.GetAPITypeForInterface(GetType(ReportingUserOnlineReportDetail))
            Dim mi As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                Return TypeDescriptor.GetProperties(t)
            Else
                Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
#End Region

    End Class
End Namespace

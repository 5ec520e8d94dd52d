' Holds rows of the TRS_USER_PSM_RECENTLY_RUN_ONLINE_REPORT_VW database view as typed
' ReportingUserPersonaSecurityRecentlyRunOnlineReportView items on top of
' BusinessObjectCollection. InitializeClass records the list and item interface types and resolves
' their concrete API types through App, and InitializeSchema maps fourteen properties to view
' columns with their limits. Fill(OnlineReportMasterId) replaces the filter with that one key and
' loads through the base Fill. Find and FindAll call Expand first and then test each item against
' the caller's predicate. The remaining members wrap base calls and cast their results to this
' list's types.
Option Strict On
Option Explicit On

Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace ReportingInfo

    <Serializable()> _
    <System.ComponentModel.Description("ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList")> _
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' A single logger shared by every instance of this class; the debug messages below pass
        ''' BusinessContext where it is available.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
        ''' <summary>
        ''' Default constructor; naming and type setup happen later in InitializeClass.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit IDs to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.new(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the list under a given name as a child of ParentObject; a non-empty name here
        ''' survives InitializeClass, which only fills in a name when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; it hands the stored data to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " InitializeCollection methods "
        ''' <summary>
        ''' _List and _Item hold the interface types, and _ListType and _ItemType hold whatever
        ''' concrete types App maps them to. InitializeSchema reads _List.FullName when no schema
        ''' name is supplied, so _List must be set before the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then
                Me.Name = "ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ReportingInfo
            Me._List = GetType(ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList)
            Me._ListType = App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(ReportingUserPersonaSecurityRecentlyRunOnlineReportView)
            Me._ItemType = App.GetAPITypeForInterface(Me._Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region " List and Find methods "
        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes 0 to 2
        ''' return items, and -1 or 3 return Nothing. Callers must check for Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ReportingUserPersonaSecurityRecentlyRunOnlineReportView
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ReportingUserPersonaSecurityRecentlyRunOnlineReportView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Throws ArgumentNullException for a null predicate. It then searches the list returned by
        ''' Expand(), not only the items already held, and returns the first match in that list's
        ''' order, or Nothing if none matches. CType throws InvalidCastException if an element is
        ''' not the item type.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of ReportingUserPersonaSecurityRecentlyRunOnlineReportView)) As ReportingUserPersonaSecurityRecentlyRunOnlineReportView
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ReportingUserPersonaSecurityRecentlyRunOnlineReportView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim oListT = Expand()
            Return oListT.Select(Function(obj) CType(obj, ReportingUserPersonaSecurityRecentlyRunOnlineReportView)).Where(Function(obj As ReportingUserPersonaSecurityRecentlyRunOnlineReportView) Match(obj)).FirstOrDefault()
        End Function
        ''' <summary>
        ''' Same null check, Expand() call and cast as Find, but collects every match into a new
        ''' List. The result is empty, not Nothing, when nothing matches. Changing the returned list
        ''' does not add or remove items in this collection.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ReportingUserPersonaSecurityRecentlyRunOnlineReportView)) As System.Collections.Generic.List(Of ReportingUserPersonaSecurityRecentlyRunOnlineReportView)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingUserPersonaSecurityRecentlyRunOnlineReportView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim oListT = Expand()
            Return oListT.Select(Function(obj) CType(obj, ReportingUserPersonaSecurityRecentlyRunOnlineReportView)).Where(Function(obj As ReportingUserPersonaSecurityRecentlyRunOnlineReportView) Match(obj)).ToList()
        End Function
#End Region

#Region " Expand/Collapse methods "
        ''' <summary>
        ''' The three Expand overloads only log and cast the base result to this list type;
        ''' DirectCast throws if the base returns some other collection type.
        ''' </summary>
        Public Overloads Function Expand() As ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList)
        End Function

        ''' <summary>
        ''' Passes newFilter straight to the base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList)
        End Function

        ''' <summary>
        ''' Passes append to the base Expand along with the filter; what append changes is decided
        ''' by the base.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ReportingUserPersonaSecurityRecentlyRunOnlineReportViewList)
        End Function
#End Region

#Region " Fill and 1-argument list methods "
        ''' <summary>
        ''' Overridable so a subclass can change how this one-key load is built.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OnlineReportMasterId As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OnlineReportMasterId As Integer)")
            ' Clearing the filter first means conditions from an earlier Fill or Expand do not
            ' carry over, so only the master ID applies.
            Filter.Reset()
            ' The filter uses the property name, not the column name ONLINE_REPORT_MASTER_ID, and
            ' the value as text. For example, OnlineReportMasterId = 42 adds the condition
            ' "OnlineReportMasterId" = "42".
            Filter.Add("OnlineReportMasterId", CStr(OnlineReportMasterId))
            Fill()
        End Sub

#End Region

#Region " Add and Remove methods "
        ''' <summary>
        ''' Returns the new item's index, taken as Count - 1 after the base Add. This assumes the
        ''' item was appended at the end: with two items already held, the added item gets index 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As ReportingUserPersonaSecurityRecentlyRunOnlineReportView) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingUserPersonaSecurityRecentlyRunOnlineReportView)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then casts it to the item type; DirectCast
        ''' throws if the base creates a different type.
        ''' </summary>
        Public Overridable Overloads Function Add() As ReportingUserPersonaSecurityRecentlyRunOnlineReportView
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ReportingUserPersonaSecurityRecentlyRunOnlineReportView)
        End Function

        ''' <summary>
        ''' Removal is delegated to the base.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As ReportingUserPersonaSecurityRecentlyRunOnlineReportView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingUserPersonaSecurityRecentlyRunOnlineReportView)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region " InitializeSchema method "
        ''' <summary>
        ''' Both parameters fall back to defaults when empty or Nothing. The schema name defaults to
        ''' the list interface's full type name, and the caption defaults to a readable form of the
        ''' class name.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim obs As Schema = New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                obs.Name = strFullName
            Else
                obs.Name = Me._List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                obs.ItemCaption = strItemCaption
            Else
                obs.ItemCaption = "Reporting User Persona Security Recently Run Online Report View"
            End If

            ' Binds the schema to a database view rather than a table.
            obs.TableName = "TRS_USER_PSM_RECENTLY_RUN_ONLINE_REPORT_VW"
            obs.UsePrimarySearchGroup = True
            obs.DatabaseObjectType = DatabaseObjectTypeEnum.View

            ' Every property follows the same pattern. A typed PropertyInfo maps the .NET property
            ' Name to the view column ColumnName, and TypeRef names a column type. Length or range
            ' limits and capitalization come from the settings on each property.
            Dim OnlineReportMasterIdPropertyInfo As New IntegerValuePropertyInfo

            With OnlineReportMasterIdPropertyInfo
                .Name = "OnlineReportMasterId"
                .ColumnName = "ONLINE_REPORT_MASTER_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Online Report Master Id"
                .IsValueType = True
                ' OnlineReportMasterId is the only property given a KeyPosition, so it is the
                ' schema's single key column. It is also the field that Fill(Integer) filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The allowed range is nine digits either way, -999,999,999 to 999,999,999, which
                ' is narrower than Integer. The same bounds are used for FavoritesReportId and
                ' DisplayOrder.
                .MinValue = -999999999
                .MaxValue = 999999999

            End With

            obs.Add(OnlineReportMasterIdPropertyInfo)

            Dim ReportIdPropertyInfo As New StringValuePropertyInfo

            With ReportIdPropertyInfo
                .Name = "ReportId"
                .ColumnName = "REPORT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Report Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "APPLICATION_CODE_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' ReportId allows 0 to 120 characters. MinLength 0 allows an empty value, and
                ' UpperCase sets the capitalization rule for the value.
                .MaxLength = 120
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            obs.Add(ReportIdPropertyInfo)

            Dim ReportHelptextPropertyInfo As New StringValuePropertyInfo

            ' ReportHelptext, ReportTitle and ParameterValue all allow up to 2000 characters.
            ' ReportHelptext and ReportTitle share the COMMENTS_LONG type reference, while
            ' ParameterValue uses varchar.
            With ReportHelptextPropertyInfo
                .Name = "ReportHelptext"
                .ColumnName = "REPORT_HELPTEXT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Report Helptext"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With

            obs.Add(ReportHelptextPropertyInfo)

            Dim ReportTitlePropertyInfo As New StringValuePropertyInfo

            With ReportTitlePropertyInfo
                .Name = "ReportTitle"
                .ColumnName = "REPORT_TITLE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Report Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With

            obs.Add(ReportTitlePropertyInfo)

            ' Boolean flags use the YES_NO type reference and have no length or range limits.
            ' AdvancedParamFlag is built the same way.
            Dim FavoriteFlagPropertyInfo As New BooleanValuePropertyInfo

            With FavoriteFlagPropertyInfo
                .Name = "FavoriteFlag"
                .ColumnName = "FAVORITE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Favorite Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With

            obs.Add(FavoriteFlagPropertyInfo)

            Dim UseridPropertyInfo As New StringValuePropertyInfo

            ' Userid allows up to 20 characters and is uppercased like the other ID columns.
            With UseridPropertyInfo
                .Name = "Userid"
                .ColumnName = "USERID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Userid"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            obs.Add(UseridPropertyInfo)

            Dim FavoritesReportIdPropertyInfo As New IntegerValuePropertyInfo

            With FavoritesReportIdPropertyInfo
                .Name = "FavoritesReportId"
                .ColumnName = "FAVORITES_REPORT_ID"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Favorites Report Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999
                .MaxValue = 999999999

            End With

            obs.Add(FavoritesReportIdPropertyInfo)

            Dim ParameterNamePropertyInfo As New StringValuePropertyInfo

            ' ParameterName is capped at 30 characters under the TABLE_VIEW_NAME type, and
            ' ParamCaption is capped at 60.
            With ParameterNamePropertyInfo
                .Name = "ParameterName"
                .ColumnName = "PARAMETER_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parameter Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "TABLE_VIEW_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
            End With

            obs.Add(ParameterNamePropertyInfo)

            Dim ParameterValuePropertyInfo As New StringValuePropertyInfo

            With ParameterValuePropertyInfo
                .Name = "ParameterValue"
                .ColumnName = "PARAMETER_VALUE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parameter Value"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With

            obs.Add(ParameterValuePropertyInfo)

            Dim OrganizationIdPropertyInfo As New StringValuePropertyInfo

            ' The property names differ from the column names here (OrganizationId to ORG_ID,
            ' OrganizationUnitId to ORG_UNIT_ID). Filters and predicates use the property names.
            ' Both are 8-character uppercase values with the ORG type.
            With OrganizationIdPropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            obs.Add(OrganizationIdPropertyInfo)

            Dim OrganizationUnitIdPropertyInfo As New StringValuePropertyInfo

            With OrganizationUnitIdPropertyInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With

            obs.Add(OrganizationUnitIdPropertyInfo)

            Dim AdvancedParamFlagPropertyInfo As New BooleanValuePropertyInfo

            With AdvancedParamFlagPropertyInfo
                .Name = "AdvancedParamFlag"
                .ColumnName = "ADVANCED_PARAM_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Advanced Param Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With

            obs.Add(AdvancedParamFlagPropertyInfo)

            Dim ParamCaptionPropertyInfo As New StringValuePropertyInfo

            With ParamCaptionPropertyInfo
                .Name = "ParamCaption"
                .ColumnName = "PARAM_CAPTION"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Param Caption"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COLUMN_CAPTION_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With

            obs.Add(ParamCaptionPropertyInfo)

            Dim DisplayOrderPropertyInfo As New IntegerValuePropertyInfo

            With DisplayOrderPropertyInfo
                .Name = "DisplayOrder"
                .ColumnName = "DISPLAY_ORDER"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Display Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999
                .MaxValue = 999999999

            End With

            obs.Add(DisplayOrderPropertyInfo)

            ' Nothing is registered until the schema is complete, so a failure partway through
            ' leaves no partial schema in Schemas.
            Schemas.Add(obs)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region " PropertyDescriptors method "
        ''' <summary>
        ''' Shared, so descriptors can be read without an instance. The search covers the concrete
        ''' item type, not the interface.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim oType As Type = App.GetAPITypeForInterface(GetType(ReportingUserPersonaSecurityRecentlyRunOnlineReportView))
            ' FlattenHierarchy together with Static means a public shared PropertyDescriptors
            ' method inherited from a base class is also found.
            Dim oMethod = oType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If oMethod Is Nothing Then
                ' When no such method exists, the descriptors come from standard TypeDescriptor
                ' reflection over the concrete type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
            Else
                ' The method is shared and takes no parameters, so it is invoked with no target
                ' and no arguments. CType throws if it returns anything other than a
                ' PropertyDescriptorCollection.
                Dim oResult = oMethod.Invoke(Nothing, Nothing)
                Return CType(oResult, System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region
    End Class
End Namespace

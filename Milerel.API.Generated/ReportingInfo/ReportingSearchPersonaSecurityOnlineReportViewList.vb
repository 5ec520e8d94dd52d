' Holds a typed list of report view records read from a database view whose composite key is a
' report id plus a user id. InitializeClass records the list and item types and their resolved API
' types. InitializeSchema maps the view's columns onto item properties. Fill(ReportId, UserId)
' turns that key pair into filter criteria before the base Fill runs. The typed Item, Find,
' FindAll, Expand, Add and Remove members wrap the base collection and cast between BusinessObject
' and the item type.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Runtime
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core
Imports Milerel.Contract.Linq

Namespace ReportingInfo
    ''' <summary>
    ''' The SerializationInfo constructor below goes with Serializable, and the two bindable
    ''' attributes expose the list to data binding.
    ''' </summary>
    <Serializable()>
    <Description("ReportingSearchPersonaSecurityOnlineReportViewList")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class ReportingSearchPersonaSecurityOnlineReportViewList
        Inherits BusinessObjectCollection
        '#Region "Variables"
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        '#Region "Constructors"
        Public Sub New()

            MyBase.New()

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit context straight to the base
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        ''' <summary>
        ''' Builds a named list that belongs to a parent business object.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' Deserialization constructor that the Serializable pattern calls when the list is read
        ''' back.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            MyBase.New(info, context)

        End Sub

        '#End Region

        '#Region "Initialization"
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' A name already set by the Name/ParentObject constructor is kept, and only an empty
            ' name gets the class default.
            If Me.Name.Length = 0 Then Me.Name = "ReportingSearchPersonaSecurityOnlineReportViewList"

            MilerelNamespace = NamespaceEnum.ReportingInfo

            ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
            ' Global.App resolves for each of them; InitializeSchema later reads _List.
            _List = GetType(ReportingSearchPersonaSecurityOnlineReportViewList)

            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(ReportingSearchPersonaSecurityOnlineReportView)

            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        '#End Region

        '#Region "List-Type Modifications"
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ReportingSearchPersonaSecurityOnlineReportView
            Get
                ' An out-of-range index returns Nothing instead of throwing, so on a 3-item list
                ' both -1 and 3 give Nothing. Count is read through the List(Of BusinessObject)
                ' base view.
                If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
                    ' CType throws if the stored element is not this item type.
                    Return CType(MyBase.Item(nIndex), ReportingSearchPersonaSecurityOnlineReportView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Finds the first item matching the predicate, or Nothing, by searching the list that
        ''' Expand() returns rather than calling the shadowed base Find.
        ''' </summary>
        Public Shadows Function Find _
            (ByVal Match As Predicate(Of ReportingSearchPersonaSecurityOnlineReportView)) As ReportingSearchPersonaSecurityOnlineReportView

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ReportingSearchPersonaSecurityOnlineReportView))")

            ' Rejects a null predicate before Expand runs, so the failure does not surface later
            ' inside the query lambda.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim ListCopy As ReportingSearchPersonaSecurityOnlineReportViewList = Expand()
            ' FirstOrDefault stops enumeration at the first match, and DirectCast throws on any
            ' element of another type that is reached first.
            Return ListCopy.Select(Function(obj) DirectCast(obj, ReportingSearchPersonaSecurityOnlineReportView)).Where(Function(obj As ReportingSearchPersonaSecurityOnlineReportView) Match(obj)).FirstOrDefault()


        End Function    'Find

        ''' <summary>
        ''' Returns a new List of every match in the order of the expanded list, and an empty list
        ''' when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll _
            (ByVal Match As Predicate(Of ReportingSearchPersonaSecurityOnlineReportView)) As List(Of ReportingSearchPersonaSecurityOnlineReportView)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingSearchPersonaSecurityOnlineReportView))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim ListCopy As ReportingSearchPersonaSecurityOnlineReportViewList = Expand()
            Return ListCopy.Select(Function(obj) DirectCast(obj, ReportingSearchPersonaSecurityOnlineReportView)).Where(Function(obj As ReportingSearchPersonaSecurityOnlineReportView) Match(obj)).ToList()

        End Function    'FindAll

        ''' <summary>
        ''' These Expand overloads only narrow the return type, so the base must hand back an
        ''' instance of this class or CType throws.
        ''' </summary>
        Public Shadows Function Expand() As ReportingSearchPersonaSecurityOnlineReportViewList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), ReportingSearchPersonaSecurityOnlineReportViewList)
        End Function    'Expand

        Public Shadows Function Expand(ByVal newFilter As Filter) As ReportingSearchPersonaSecurityOnlineReportViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), ReportingSearchPersonaSecurityOnlineReportViewList)
        End Function    'Expand

        ''' <summary>
        ''' The append flag is forwarded unchanged to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingSearchPersonaSecurityOnlineReportViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), ReportingSearchPersonaSecurityOnlineReportViewList)
        End Function    'Expand

        '#End Region

        '#Region "Fill"
        Public Overridable Overloads Sub Fill _
            (ByVal ReportId As String, ByVal UserId As String)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal ReportId As String,ByVal UserId As String)")

            ' Clearing the filter first stops criteria from an earlier Fill or caller from
            ' combining with the new key pair.
            Filter.Reset()

            ' ReportId and UserId are the schema's key properties at positions 1 and 2, so one
            ' call selects rows by the full composite key.
            Filter.Add("ReportId", ReportId)
            Filter.Add("UserId", UserId)

            ' The parameterless base Fill runs the query using the Filter just built.
            Fill()

        End Sub

        '#End Region

        '#Region "Add"

        Public Overridable Shadows Function Add(ByVal Item As ReportingSearchPersonaSecurityOnlineReportView) As Integer
            ' Appends directly to the underlying List(Of BusinessObject) rather than going through
            ' the base Add.
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingSearchPersonaSecurityOnlineReportView)")

            DirectCast(Me, List(Of BusinessObject)).Add(DirectCast(Item, BusinessObject))

            ' Returns the zero-based index of the appended item, so adding to a list of 2 returns
            ' 2.
            Add = DirectCast(Me, List(Of BusinessObject)).Count - 1

        End Function

        Public Overridable Shadows Function Add() As ReportingSearchPersonaSecurityOnlineReportView
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base Add creates the new item, and the cast gives it back typed.
            Add = CType(MyBase.Add(), ReportingSearchPersonaSecurityOnlineReportView)

        End Function

        '#End Region

        '#Region "Remove"

        Public Overridable Shadows Sub Remove(ByVal Item As ReportingSearchPersonaSecurityOnlineReportView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingSearchPersonaSecurityOnlineReportView)")
            ' Widens the typed item to BusinessObject and hands it to the base Remove.
            MyBase.Remove(CType(Item, BusinessObject))

        End Sub

        '#End Region

        '#Region "Initialize Schema"
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")
            Dim Schema As New Schema

            ' A caller-supplied name wins, and a Nothing or empty name falls back to _List's full
            ' type name, which needs InitializeClass to have set _List already.
            If Not String.IsNullOrEmpty(strFullName) Then
                Schema.Name = strFullName
            Else
                Schema.Name = _List.FullName()
            End If

            ' The item caption follows the same rule, with a fixed readable default when none is
            ' given.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                Schema.ItemCaption = strItemCaption
            Else
                Schema.ItemCaption = "Reporting Search Persona Security Online Report View"
            End If

            ' The columns come from this view, and ViewOnly marks the object as a view in the
            ' schema.
            Schema.TableName = "TRS_SEARCH_PSM_ONLINE_REPORT_VW"
            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.ViewOnly


            Dim ReportId As New StringValuePropertyInfo
            With ReportId
                .Name = "ReportId"
                .ColumnName = "REPORT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Report Id"
                .IsValueType = True
                ' KeyPosition 1 here and 2 on UserId together make up the composite key, which is
                ' the same pair Fill filters on.
                .KeyPosition = 1 ' Defines the location of the Key property in a composite key
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "APPLICATION_CODE_MEDIUM"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' Report ids are limited to 0–120 characters and carry a proper-case
                ' capitalization rule.
                .MaxLength = 120
                .Capitalization = CapitalizationRuleEnum.ProperCase

            End With

            Schema.Add(ReportId)


            Dim Description As New StringValuePropertyInfo
            With Description
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' Descriptions are limited to 255 characters, with no capitalization rule set.
                .MaxLength = 255

            End With

            Schema.Add(Description)


            ' A Boolean property tied to the YES_NO type reference; unlike the string properties
            ' it sets no length bounds.
            Dim ActiveFlag As New BooleanValuePropertyInfo
            With ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private

            End With

            Schema.Add(ActiveFlag)


            Dim HelpText As New StringValuePropertyInfo
            With HelpText
                .Name = "HelpText"
                .ColumnName = "HELP_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Help Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' Help text allows up to 2000 characters, the largest limit in this schema.
                .MaxLength = 2000

            End With

            Schema.Add(HelpText)


            Dim UserId As New StringValuePropertyInfo
            With UserId
                .Name = "UserId"
                .ColumnName = "USER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "User Id"
                .IsValueType = True
                .KeyPosition = 2 ' Defines the location of the Key property in a composite key
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinLength = 0
                ' User ids are limited to 20 characters and also proper-cased.
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.ProperCase

            End With

            Schema.Add(UserId)


            Dim ReportCategoryCode As New CodePropertyInfo
            With ReportCategoryCode
                ' The category code's allowed values come from the ReportCategoryCodeLookup
                ' lookup, configured as non-tabular.
                .LookupType = LookupEnums.LookupConfigType.NonTabularLookup
                .LookupName = "ReportCategoryCodeLookup"
                .Name = "ReportCategoryCode"
                .ColumnName = "REPORT_CATEGORY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Report Category Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private

            End With

            Schema.Add(ReportCategoryCode)

            ' The finished schema is appended to Schemas, so each call adds one more entry.
            Me.Schemas.Add(Schema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub 'InitializeSchema

        '#End Region

        '#Region "PropertyDescriptors"
        ''' <summary>
        ''' This returns the custom property descriptor collection
        ''' If this property descriptor collection is not available it returns 
        ''' the collection from TypeDescriptor
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Resolves the concrete item type through Global.App and looks for a public static
            ' PropertyDescriptors method, including ones inherited through FlattenHierarchy.
            Dim ct As Type = [Global].App.GetAPITypeForInterface(GetType(ReportingSearchPersonaSecurityOnlineReportView))
            Dim mi As Reflection.MethodInfo = ct.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If mi Is Nothing Then
                ' Without that method, the standard TypeDescriptor properties of the resolved type
                ' are returned.
                Return TypeDescriptor.GetProperties(ct)
            Else
                ' The method is static and takes no arguments, so it is invoked with no target and
                ' no parameters.
                Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

        '#End Region

    End Class 'ReportingSearchPersonaSecurityOnlineReportViewList
End Namespace

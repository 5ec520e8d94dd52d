' Typed collection of PersonaSecurityOnlineReport items backed by the PSM_ONLINE_REPORT table,
' built on BusinessObjectCollection. InitializeClass names the collection, sets its namespace and
' records the list and item interface types with the concrete types resolved for them at run time.
' InitializeSchema then describes the table's columns, its two-part key, defaults and a code
' lookup in a single Schema. The client helpers add debug logging to base calls and cast results
' to the item type. Fill replaces the filter with the two key values before loading.
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace PersonaSecurityInfo

<Serializable(), System.ComponentModel.Description("PersonaSecurityOnlineReports"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
Public Class PersonaSecurityOnlineReports
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One logger shared by every instance; each helper below writes a debug entry before it
    ''' delegates to the base class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Passes the user, organization and organization unit straight to the base constructor;
    ''' nothing here checks or stores them.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Creates the collection under a given name and parent; InitializeClass keeps any name that is
    ''' already set.
    ''' </summary>
    Public Sub New(Name As String, ByVal ParentObject As BusinessObject)

        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' Deserialization constructor for the Serializable attribute; the base class rebuilds the
    ''' state from the serialization info and context.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)

        MyBase.New(info, context)
    End Sub


    Protected Overrides Sub InitializeClass()

        _logger.Debug("Entering InitializeClass()")

        ' Falls back to the class name only when no name is set yet; Me.Name must not be Nothing
        ' here, because its Length is read.
        If Me.Name.Length = 0 Then
            Me.Name = "PersonaSecurityOnlineReports"
        End If

        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo

        ' _List and _Item hold the interface types, and _ListType and _ItemType hold the concrete
        ' types the application maps them to. InitializeSchema reads _List.FullName when no full
        ' name is passed, so these fields must be set before the schema is built.
        _List = GetType(PersonaSecurityOnlineReports)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(PersonaSecurityOnlineReport)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")

    End Sub





#Region " Client Helpers "
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityOnlineReport
        Get
            ' Indexes out of range return Nothing instead of throwing. With a Count of 3, index 3
            ' or -1 yields Nothing, while 0 to 2 return the cast item.
            If (nIndex >= 0 And nIndex < Me.Count) Then
                Return CType(MyBase.Item(nIndex), PersonaSecurityOnlineReport)
            Else
                Return Nothing
            End If
        End Get

    End Property


    ' Return the first Item that matches the predicate or nothing
    Public Shadows Function Find(ByVal Match As Predicate(Of PersonaSecurityOnlineReport)) As PersonaSecurityOnlineReport

        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityOnlineReport))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' The predicate runs over the result of Expand(), not the raw base list; FirstOrDefault
        ' returns Nothing when no item matches.
        Return (From obj As PersonaSecurityOnlineReport In Me.Expand() Where Match(obj)).FirstOrDefault

    End Function

    ' Return all the Items that matches the match predicate or an empty list
    Public Shadows Function FindAll(ByVal Match As Predicate(Of PersonaSecurityOnlineReport)) As List(Of PersonaSecurityOnlineReport)

        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityOnlineReport))")

        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Always returns a new List, which is empty when nothing matches, so callers never need a
        ' Nothing check on the result.
        Return (From obj As PersonaSecurityOnlineReport In Me.Expand() Where Match(obj)).ToList

    End Function

    'Expand
    Public Shadows Function Expand() As PersonaSecurityOnlineReports

        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        ' Shadows the base Expand so callers get the typed collection back without casting; the
        ' work itself is done by the base class.
        Return MyBase.Expand()

    End Function

    Public Shadows Function Expand(newFilter As Filter) As PersonaSecurityOnlineReports

        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return MyBase.Expand(newFilter)

    End Function

    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As PersonaSecurityOnlineReports

        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag is passed through unchanged; how it merges with existing items is
        ' decided by the base class.
        Return MyBase.Expand(newFilter, append)

    End Function


    Public Overridable Overloads Sub Fill(ReportId As String, Application As String)

        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ReportId As String,ByVal Application As String)")
        ' Reset clears earlier criteria so they cannot narrow this load. The two values added next
        ' match schema key positions 1 and 2, so supplying both targets a single report row.
        Me.Filter.Reset()
        Me.Filter.Add("ReportId", ReportId)
        Me.Filter.Add("Application", Application)
        Me.Fill()

    End Sub


    Public Overridable Overloads Function Add(ByVal Item As PersonaSecurityOnlineReport) As Integer

        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityOnlineReport)")
        MyBase.Add(Item)
        ' Returns Count - 1, which is the new item's index when the base appends at the end. For
        ' example, adding to a collection of 2 items returns 2.
        Return Me.Count - 1

    End Function

    Public Overridable Overloads Function Add() As PersonaSecurityOnlineReport

        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The base class creates the new item; the cast expects it to be a
        ' PersonaSecurityOnlineReport, which the item types set in InitializeClass describe.
        Return CType(MyBase.Add(), PersonaSecurityOnlineReport)

    End Function

    Public Overridable Overloads Sub Remove(ByVal Item As PersonaSecurityOnlineReport)

        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityOnlineReport)")
        MyBase.Remove(Item)

    End Sub

#End Region

#Region "Schema"

    Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        _logger.Debug("Entering InitializeSchema")

        Dim sch As Schema = New Schema

        ' Empty or Nothing arguments fall back to the defaults, the interface's full name for the
        ' schema name and a fixed caption for the item caption.
        If Not String.IsNullOrEmpty(strFullName) Then
            sch.Name = strFullName
        Else
            sch.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            sch.ItemCaption = strItemCaption
        Else
            sch.ItemCaption = "Persona Security Online Report"
        End If

        sch.TableName = "PSM_ONLINE_REPORT"
        sch.UsePrimarySearchGroup = True
        sch.DatabaseObjectType = 0

        ' ReportId is key position 1 and Application, below, is key position 2, so together they
        ' form the composite key. Both are limited to 12 characters and set to upper case.
        Dim reportId As New StringValuePropertyInfo With
            {
                .Name = "ReportId",
                .ColumnName = "REPORT_ID",
                .Type = GetType(String),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Report Id",
                .IsValueType = True,
                .KeyPosition = 1,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
               .TypeRef = "APPLICATION_CODE_MEDIUM",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

        reportId.MinLength = 0
        reportId.MaxLength = 12
        reportId.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase

        sch.Add(reportId)

        Dim application As New StringValuePropertyInfo With
            {
                .Name = "Application",
                .ColumnName = "APPLICATION",
                .Type = GetType(String),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Application",
                .IsValueType = True,
                .KeyPosition = 2,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "APPLICATION_CODE_MEDIUM",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

        application.MinLength = 0
        application.MaxLength = 12
        application.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase

        sch.Add(application)


        ' New rows start with ActiveFlag True. The YES_NO type reference links the Boolean to that
        ' column type.
        Dim activeFlag As New BooleanValuePropertyInfo With
           {
               .Name = "ActiveFlag",
               .ColumnName = "ACTIVE_FLAG",
               .Type = GetType(Boolean),
               .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
               .Caption = "Active Flag",
               .IsValueType = True,
               .IsNumberGeneratedUpfront = False,
               .Unicode = False,
               .TypeRef = "YES_NO",
               .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
               .DefaultValue = True
           }


        sch.Add(activeFlag)

        ' AddedBy and ChangedBy map to ADDOPER and MODOPER, allow up to 20 characters and are set
        ' to upper case.
        Dim addedBy As New StringValuePropertyInfo With
            {
                .Name = "AddedBy",
                .ColumnName = "ADDOPER",
                .Type = GetType(String),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Added By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

        addedBy.MinLength = 0
        addedBy.MaxLength = 20
        addedBy.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase

        sch.Add(addedBy)

        ' The default is read from ServerDateTime once, when this schema is built, not each time a
        ' row is created.
        Dim addedOn As New DateValuePropertyInfo With
            {
                .Name = "AddedOn",
                .ColumnName = "ADDDATE",
                .Type = GetType(Date),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Added On",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .DefaultValue = [Global].App.ServerDateTime
            }


        sch.Add(addedOn)

        Dim changedBy As New StringValuePropertyInfo With
            {
                .Name = "ChangedBy",
                .ColumnName = "MODOPER",
                .Type = GetType(String),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Changed By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

        changedBy.MinLength = 0
        changedBy.MaxLength = 20
        changedBy.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase

        sch.Add(changedBy)

        ' Unlike AddedOn, ChangedOn has no default value.
        Dim changedOn As New DateValuePropertyInfo With
            {
                .Name = "ChangedOn",
                .ColumnName = "MODDATE",
                .Type = GetType(Date),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Changed On",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

        sch.Add(changedOn)


        ' Defaults to 0 and may range from 0 to 999999999999. The schema gives it no key position.
        Dim concurrencyId As New LongValuePropertyInfo With
            {
                .Name = "ConcurrencyId",
                .ColumnName = "CONCURRENCY_ID",
                .Type = GetType(Long),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Concurrency Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CONCURRENCY_ID",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .DefaultValue = 0,
                .MinValue = 0,
                .MaxValue = 999999999999
            }

        sch.Add(concurrencyId)

        Dim reportCategoryCode As New CodePropertyInfo With
           {
               .LookupType = 0,
               .LookupName = "AppCodeLookup",
               .Name = "ReportCategoryCode",
               .ColumnName = "REPORT_CATEGORY_CODE",
               .Type = GetType(String),
               .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
               .Caption = "Report Category Code",
               .IsValueType = True,
               .Unicode = False,
               .TypeRef = "CODE_CODE",
               .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
           }

        ' These two parameters limit the AppCodeLookup to codes with subsystem TRS and type
        ' REPORT_CATEGORY, so only those codes are valid for this property.
        reportCategoryCode.Parameters.Add(New CodeParameter("Subsystem", "TRS", False))
        reportCategoryCode.Parameters.Add(New CodeParameter("Type", "REPORT_CATEGORY", False))

        sch.Add(reportCategoryCode)

        ' The schema takes effect only once it is added to Schemas; every property above must be
        ' added to sch before this line.
        Me.Schemas.Add(sch)
        _logger.Debug("Exiting InitializeSchema")

    End Sub


    ''' <summary>
    ''' Resolves the concrete item type and looks for a public static PropertyDescriptors method on
    ''' it, inherited ones included through FlattenHierarchy. If one exists, it is invoked without
    ''' arguments and its result is returned; if not, the descriptors come from
    ''' TypeDescriptor.GetProperties on that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(PersonaSecurityOnlineReport))

        Dim info As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)

        If info Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
        Else
            Return CType(info.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If

    End Function

#End Region

End Class
End Namespace

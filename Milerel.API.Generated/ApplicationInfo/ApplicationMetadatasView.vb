Imports System.ComponentModel
Imports System.Linq.Expressions
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS

Namespace ApplicationInfo
''' <summary>
''' Represents a business object collection for MetaData.
''' </summary>
<Serializable()>
<Description("ApplicationMetadatasView")>
<Bindable(True)>
<ListBindable(True)>
Public Class ApplicationMetadatasView
    Inherits BusinessObjectCollection

    #Region "Private Variables and Constructors"
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
    ''' <summary>
    ''' Creates a new instance of object ApplicationMetadatasView.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Creates a new instance of object ApplicationMetadatasView with the specified BusinessContext .
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' Creates a new instance of object ApplicationMetadatasView with specified name, parent object.
    ''' </summary>
    ''' <param name="Name">Initial name of object.</param>
    ''' <param name="ParentObject">Parent object.</param>
    Public Sub New(Name As String, ByVal ParentObject As BusinessObject)
        MyBase.new(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' Used when deserializing this object.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
    #End Region

    #Region "InitializeClass"
    ''' <summary>
    ''' Initializes the class members.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' The default name is applied only when no name was given, so a name passed to the
        ' constructor is kept.
        If Me.Name.Length = 0 Then Me.Name = "ApplicationMetadatasView"
        Me.MilerelNamespace = Enumerations.NamespaceEnum.ApplicationInfo
        ' The list and item types are set before the API types are resolved from them, because
        ' GetAPITypeForInterface is called with _List and _Item.
        Me._List = GetType(ApplicationMetadatasView)
        Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
        Me._Item = GetType(ApplicationMetadataView)
        Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    #End Region

    #Region "Item Method"
    Default Public Overloads ReadOnly Property Item(nIndex As Integer) As ApplicationMetadataView
        Get
            ' An index below 0 or at or past Count returns Nothing instead of throwing. Both
            ' comparisons are always evaluated because And does not short-circuit, which is
            ' harmless here.
            If ((nIndex >= 0) And (nIndex < DirectCast(Me, List(Of BusinessObject)).Count)) Then
                Return CType(MyBase.Item(nIndex), ApplicationMetadataView)
            Else
                Return Nothing
            End If
        End Get
    End Property
    #End Region

    #Region "Find Methods"
    ''' <summary>
    ''' Searches for an element that matches the conditions defined by the specified predicate, and returns the first occurrence within the entire <see cref="ApplicationInfo.ApplicationMetadatasView"/> collection.
    ''' </summary>
    ''' <param name="Match">The <cref>System.Predicate(Of ApplicationInfo.ApplicationMetadataView)</cref> delegate that defines the conditions of the element to search for.</param>
    ''' <returns>The first occurrence that matches the conditions defined by <paramref name="match"/>, if found; otherwise, the default value for type <see cref="ApplicationInfo.ApplicationMetadataView"/>.</returns>
    Public Function Find(Match As System.Predicate(Of ApplicationMetadataView)) As ApplicationMetadataView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationMetadataView))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        Else
            ' The search runs over the collection returned by Expand(), not over the items as they
            ' stand before the call, so calling Find can fill the collection first with the
            ' current filter and sort criteria.
            Dim busObject As ApplicationMetadatasView = Expand()
            ' Each item is cast with CType before the predicate sees it, so an item that is not an
            ' ApplicationMetadataView raises InvalidCastException. The search stops at the first
            ' match and returns Nothing when none match.
            Return busObject.Select(Function(obj) CType(obj, ApplicationMetadataView)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End If
    End Function
    ''' <summary>
    ''' Retrieves all the elements that match the conditions defined by the specified predicate.
    ''' </summary>
    ''' <param name="Match">The Predicate(Of ApplicationInfo.ApplicationMetadataView) delegate that defines the conditions of the elements to search for.</param>
    ''' <returns>A generic list of <see cref="ApplicationInfo.ApplicationMetadataView"/> containing all the elements that match the conditions defined by <paramref name="Match"/>, if found; otherwise, an empty System.Collections.Generic.List(Of T).</returns>
    Public Function FindAll(Match As System.Predicate(Of ApplicationMetadataView)) As System.Collections.Generic.List(Of ApplicationMetadataView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationMetadataView))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        Else
            ' As in Find, Expand() runs before the predicate is applied.
            Dim busObject As ApplicationMetadatasView = Expand()
            ' ToList builds a new list, so it is empty when nothing matches and adding to or
            ' removing from it leaves this collection unchanged.
            Return busObject.Select(Function(obj) CType(obj, ApplicationMetadataView)).Where(Function(obj) Match(obj)).ToList
        End If
    End Function
    #End Region

    #Region "Expand Methods"
    ''' <summary>
    ''' Fill the ApplicationMetadatasView with the current sort and filter criteria
    ''' </summary>
    Public Shadows Function Expand() As ApplicationMetadatasView
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), ApplicationMetadatasView)
    End Function
    ''' <summary>
    ''' Expands the ApplicationMetadatasView using the new filter and any existing sort criteria
    ''' </summary>
    ''' <param name="newFilter">Filter containing criteria</param>
    ''' <example>
    ''' Example populates a collection using a filter for Application and View Name 
    ''' <code>
    '''  Dim collAppMetaDataViews As New ApplicationMetadatasView(strLoggedInUserId, strSystemUserId, strOrgUnitId)
    '''  Dim filAppMetaDataView As New Filter()
    '''     filAppMetaDataView.Add("Application", "DDT")
    '''     filAppMetaDataView.Add("ViewName", "Main Grid")
    '''     collAppMetaDataViews.Expand(filAppMetaDataView)
    ''' </code>
    ''' In addition to an application name other search filters include
    ''' <list type="bullet">
    '''     <item><term>Application</term>
    '''     <term>Description</term>
    '''     <term>ViewName</term>
    '''     <term>AddedBy</term>
    '''     <term>AddedOn</term>
    '''     <term>ChangedBy</term>
    ''' </list>
    ''' </example>
    Public Shadows Function Expand(newFilter As Filter) As ApplicationMetadatasView
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), ApplicationMetadatasView)
    End Function
    ''' <summary>
    ''' Expands the ApplicationMetadatasView using a new filter.
    ''' </summary>
    ''' <param name="newFilter">Filter containing criteria.</param>
    ''' <param name="append">Appends the results to the current collections items.</param>
    Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ApplicationMetadatasView
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), ApplicationMetadatasView)
    End Function
    ''' <summary>
    ''' Fill the AppMetaDataViews collection for a specific Application and View Name
    ''' </summary>
    ''' <example>
    ''' Example populates a collection using the Application and View Name
    ''' <code>
    '''  Dim collAppMetaDataViews As New ApplicationMetadatasView(strLoggedInUserId, strSystemUserId, strOrgUnitId)
    '''     collAppMetaDataViews.Fill("DDT", "Main Grid")
    ''' </code>
    '''  </example>
    Public Overridable Overloads Sub Fill(Application As String, ViewName As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal Application As String,ByVal ViewName As String)")
        ' Reset must come before the two Add calls so that criteria from an earlier Fill or Expand
        ' are not combined with the new Application and ViewName.
        Filter.Reset()
        Filter.Add("Application", Application)
        Filter.Add("ViewName", ViewName)
        ' Fill() reads the Filter built above, so it has to run after the criteria are added.
        Fill()
    End Sub
    #End Region

    #Region "Item Methods"
    Public Overridable Overloads Function Add(Item As ApplicationMetadataView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationMetadataView)")
        ' This adds straight to the underlying list instead of going through MyBase.Add, and the
        ' list accepts the same item twice.
        DirectCast(Me, List(Of BusinessObject)).Add(Item)
        ' List.Add appends, so Count - 1 is the index of the item just added. For example, with
        ' three items already held, the new item's index is 2.
        Return DirectCast(Me, List(Of BusinessObject)).Count - 1
    End Function
    Public Overridable Overloads Function Add() As ApplicationMetadataView
        _logger.Debug(BusinessContext, "Executing Add()")
        ' MyBase.Add() supplies the new item, and the cast assumes that item is an
        ' ApplicationMetadataView.
        Return CType(MyBase.Add(), ApplicationMetadataView)
    End Function
    Public Overridable Overloads Sub Remove(Item As ApplicationMetadataView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationMetadataView)")
        MyBase.Remove(Item)
    End Sub
    #End Region

    #Region "Schema Definition"
    Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim Schema As Schema = New Schema()
        ' A null or empty argument falls back to the defaults below, so the Optional "" and an
        ' explicit Nothing behave the same way.
        If Not String.IsNullOrEmpty(strFullName) Then
            Schema.Name = strFullName
        Else
            Schema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            Schema.ItemCaption = strItemCaption
        Else
            Schema.ItemCaption = "Application Metadata View"
        End If

        Schema.TableName = "APP_META_VIEW"
        Schema.UsePrimarySearchGroup = True
        Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        Dim piAddeBy As StringValuePropertyInfo = New StringValuePropertyInfo
        With piAddeBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Added by"
            .IsValueType = True
            ' AddedBy is required but ChangedBy is not, so a record that has never been changed
            ' can leave the modify columns empty.
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            ' Unicode is False for every column in this schema.
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        Schema.Add(piAddeBy)

        Dim piAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
        With piAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Added on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        Schema.Add(piAddedOn)

        Dim piApplication As StringValuePropertyInfo = New StringValuePropertyInfo
        With piApplication
            .Name = "Application"
            .ColumnName = "APPLICATION"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Application"
            .IsValueType = True
            .IsRequired = True
            ' Key columns are read-only on update, so a record's Application or ViewName can only
            ' be set when it is first added.
            .IsReadOnly.Onupdate = True
            ' Application and ViewName, at key positions 1 and 2, form the record key, and
            ' Fill(Application, ViewName) filters on that same pair.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "APPLICATION_CODE"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 12
        End With
        Schema.Add(piApplication)

        Dim piChangeBy As StringValuePropertyInfo = New StringValuePropertyInfo
        With piChangeBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified by"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 20
        End With
        Schema.Add(piChangeBy)

        Dim piChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
        With piChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Modified on"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        Schema.Add(piChangedOn)

        Dim piConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
        With piConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency ID"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinValue = 0
            ' This permits ConcurrencyId values from 0 to 999999999999, which is twelve nines.
            .MaxValue = 999999999999
        End With
        Schema.Add(piConcurrencyId)

        Dim piDescription As StringValuePropertyInfo = New StringValuePropertyInfo
        With piDescription
            .Name = "Description"
            .ColumnName = "DESCR"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 50
        End With
        Schema.Add(piDescription)

        Dim piReportingFilter1Flag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
        With piReportingFilter1Flag
            .Name = "ReportingFilter1Flag"
            .ColumnName = "TRS_FILTER_1_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Reporting Filter 1"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        Schema.Add(piReportingFilter1Flag)

        Dim piReportingFilter2Flag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
        With piReportingFilter2Flag
            .Name = "ReportingFilter2Flag"
            .ColumnName = "TRS_FILTER_2_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "Reporting Filter 2"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = Enumerations.AccessModifiers.Public
        End With
        Schema.Add(piReportingFilter2Flag)

        Dim piViewName As StringValuePropertyInfo = New StringValuePropertyInfo
        With piViewName
            .Name = "ViewName"
            .ColumnName = "VIEW_NAME"
            .Type = GetType(String)
            .PropertyType = Enumerations.PropertyTypeEnum.Value
            .Caption = "View Name"
            .IsValueType = True
            .IsRequired = True
            ' Same rule as Application: part of the key and fixed after the first save.
            .IsReadOnly.Onupdate = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "META_TABLE_NAME"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MaxLength = 60
        End With
        Schema.Add(piViewName)

        ' The schema is registered only after all properties have been added to it.
        Schemas.Add(Schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim apiType As System.Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationMetadataView))
        ' FlattenHierarchy also finds a public shared PropertyDescriptors declared on a base class
        ' of the API type.
        Dim methodInfo As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.Public Or (System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)))
        If methodInfo Is Nothing Then
            ' When the API type has no such method, the properties are read from the type through
            ' TypeDescriptor.
            Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
        Else
            ' The target is Nothing because the method is shared. Its result must be a
            ' PropertyDescriptorCollection, or the cast fails.
            Return CType(methodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

    #End Region

End Class
End Namespace

' Defines a typed collection of WebPwfParameter objects backed by the WEB_PWF_PARAMETER table,
' built on BusinessObjectCollection. InitializeClass records the list and item types and resolves
' their API types through App. InitializeSchema maps nine properties to columns and relies on
' _List being set first for its default schema name. The lookup, Expand, Add and Remove members
' wrap base calls and cast the results to the WebPwfParameter types. Fill(ParameterId) replaces
' the collection's Filter with a single key criterion before the base Fill runs.
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace WebInfo

#Region "WebPwfParameters"
    ''' <summary>
    ''' Collection whose items are WebPwfParameter; the ComponentModel attributes mark it as usable
    ''' as a data-binding list.
    ''' </summary>
    <Serializable>
    <Description("WebPwfParameters")>
    <Bindable(True)>
    <ComponentModel.ListBindable(True)>
    Public Class WebPwfParameters
        Inherits BusinessObjectCollection

#Region "Constructors"
        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching BusinessObjectCollection
        ''' constructor and adds no state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ' Serialization Constructor
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub
#End Region

#Region "Members"
        ''' <summary>
        ''' Shared by every instance of the class, so all collections write to the same class
        ''' logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region "Initialization Functions"
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set is kept; only an empty name is replaced with the class
            ' name.
            If Me.Name.Length = 0 Then
                Me.Name = "WebPwfParameters"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.WebInfo

            ' _List and _Item hold the declared types, while _ListType and _ItemType hold the API
            ' types App returns for them. InitializeSchema reads _List.FullName, so this method
            ' must run before it.
            _List = GetType(WebPwfParameters)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(WebPwfParameter)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Builds one Schema for the table, adds one property description per column, and registers
        ''' it in Schemas. An empty or Nothing argument falls back to the defaults, e.g.
        ''' InitializeSchema() gives the name _List.FullName and the caption "Web Pwf Parameter".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Web Pwf Parameter"
            End If
            oSchema.TableName = "WEB_PWF_PARAMETER"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' ParameterId is the only property given a KeyPosition, so it is the single key
            ' column. Fill(ParameterId) filters on it.
            Dim oParameterId As New LongValuePropertyInfo()
            With oParameterId
                .Name = "ParameterId"
                .ColumnName = "PARAMETER_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parameter Id"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The allowed range is 0 to 999,999,999,999, a twelve-digit value that fits
                ' comfortably in a Long.
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(oParameterId)

            Dim oParameterName As New StringValuePropertyInfo()
            With oParameterName
                .Name = "ParameterName"
                .ColumnName = "PARAMETER_NAME"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parameter Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Parameter names are limited to 24 characters, while the value and description
                ' below allow 250.
                .MaxLength = 24
            End With
            oSchema.Add(oParameterName)

            Dim oParameterValue As New StringValuePropertyInfo()
            With oParameterValue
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
                .MaxLength = 250
            End With
            oSchema.Add(oParameterValue)

            Dim oParameterDescription As New StringValuePropertyInfo()
            With oParameterDescription
                .Name = "ParameterDescription"
                .ColumnName = "PARAMETER_DESCR"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Parameter Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 250
            End With
            oSchema.Add(oParameterDescription)

            Dim oSystemFlag As New BooleanValuePropertyInfo()
            With oSystemFlag
                .Name = "SystemFlag"
                .ColumnName = "SYSTEM_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "System Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' New rows start with SystemFlag False unless a value is assigned.
                .DefaultValue = False
            End With
            oSchema.Add(oSystemFlag)

            Dim oAddedBy As New StringValuePropertyInfo()
            With oAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                ' AddedBy and ChangedBy both use the UpperCase capitalization rule and allow at
                ' most 20 characters.
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(oAddedBy)

            Dim oAddedOn As New DateValuePropertyInfo()
            With oAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Evaluated once, when the schema is built, and truncated to midnight by .Date.
                ' Every later default comes from that same server date, not from the moment a row
                ' is created.
                .DefaultValue = App.ServerDateTime.Date
            End With
            oSchema.Add(oAddedOn)

            Dim oChangedBy As New StringValuePropertyInfo()
            With oChangedBy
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
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(oChangedBy)

            Dim oChangedOn As New DateValuePropertyInfo()
            With oChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                ' ChangedOn has no DefaultValue, unlike AddedOn.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(oChangedOn)

            Dim oConcurrencyId As New LongValuePropertyInfo()
            With oConcurrencyId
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
                ' ConcurrencyId starts at 0 and shares ParameterId's 0 to 999,999,999,999 range.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(oConcurrencyId)

            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns the property descriptors of the resolved item API type. It prefers a public
        ''' static PropertyDescriptors method on that type, including one inherited from a base
        ''' class because of FlattenHierarchy. Otherwise it falls back to
        ''' TypeDescriptor.GetProperties.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim oType As Type = App.GetAPITypeForInterface(GetType(WebPwfParameter))
            Dim oMethod As MethodInfo = oType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If oMethod Is Nothing Then
                Return TypeDescriptor.GetProperties(oType)
            Else
                ' Invoked with no target and no arguments, because the method found is static and
                ' is called with no parameters.
                Return DirectCast(oMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region

#Region "Item Access"
        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As WebPwfParameter
            Get
                ' An index outside 0..Count-1 returns Nothing instead of throwing. With Count = 3,
                ' indexes 3 and -1 both give Nothing. Since And does not short-circuit, both
                ' comparisons are always evaluated, which is harmless here.
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), WebPwfParameter)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Find and FindAll search the collection returned by Expand(), not this instance directly,
        ''' casting each element to WebPwfParameter before the predicate sees it.
        ''' </summary>
        Public Function Find(Match As Predicate(Of WebPwfParameter)) As WebPwfParameter
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of WebPwfParameter))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' FirstOrDefault stops at the first match and returns Nothing when no item matches.
            Return Expand().Select(Function(obj As BusinessObject) DirectCast(obj, WebPwfParameter)).Where(Function(obj As WebPwfParameter) Match(obj)).FirstOrDefault()
        End Function

        Public Function FindAll(Match As Predicate(Of WebPwfParameter)) As List(Of WebPwfParameter)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of WebPwfParameter))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Returns a new List on every call; it is empty when nothing matches.
            Return Expand().Select(Function(obj As BusinessObject) DirectCast(obj, WebPwfParameter)).Where(Function(obj As WebPwfParameter) Match(obj)).ToList
        End Function
#End Region

#Region "Filtering"
        ''' <summary>
        ''' The Expand overloads pass their arguments through unchanged and DirectCast the base
        ''' result, so callers get WebPwfParameters without casting it themselves.
        ''' </summary>
        Public Overloads Function Expand() As WebPwfParameters
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), WebPwfParameters)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As WebPwfParameters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), WebPwfParameters)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As WebPwfParameters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is handed to the base Expand as is; this class does not interpret
            ' it.
            Return DirectCast(MyBase.Expand(newFilter, append), WebPwfParameters)
        End Function

#End Region

#Region "Fill"
        Public Overridable Overloads Sub Fill(ByVal ParameterId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ParameterId As Long)")
            ' Reset clears the collection's Filter first, so only the ParameterId criterion
            ' applies when Fill() runs. The filter stays set after the call returns.
            Filter.Reset()
            ' The key is passed as text, e.g. ParameterId 42 becomes "42".
            Filter.Add("ParameterId", CStr(ParameterId))
            Fill()
        End Sub

#End Region

#Region "Collection Management"
        ''' <summary>
        ''' Shadows the base Add so callers pass a WebPwfParameter. It returns Count - 1 after the
        ''' base call: if the collection held 2 items and the add succeeds, Count becomes 3 and 2 is
        ''' returned.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As WebPwfParameter) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As WebInfo.WebPwfParameter)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        Public Overridable Shadows Function Add() As WebPwfParameter
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base Add() creates the new item, which is cast to WebPwfParameter before being
            ' returned.
            Return DirectCast(MyBase.Add(), WebPwfParameter)
        End Function

        ''' <summary>
        ''' Shadows the base Remove only to accept a WebPwfParameter; removal itself is left to
        ''' BusinessObjectCollection.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As WebPwfParameter)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As WebInfo.WebPwfParameter)")
            MyBase.Remove(Item)
        End Sub
#End Region

    End Class
#End Region
End Namespace

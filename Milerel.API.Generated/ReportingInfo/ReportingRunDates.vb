' Defines a typed collection of ReportingRunDate business objects on top of
' BusinessObjectCollection, mapped to the TRS_RUN_DATE table. InitializeClass records the list and
' item types and resolves their implementation types through App. InitializeSchema builds the
' column schema that the base class works from, and it reads _List, so InitializeClass must run
' first. Fill narrows the shared Filter to one key and then loads. Find and FindAll search the
' result of Expand. The remaining overloads only log and give the base operations
' ReportingRunDate-typed signatures.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.API.Generated.ReportingInfo
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports System.ComponentModel

Namespace ReportingInfo
    <Serializable, DescriptionAttribute("ReportingRunDates")> _
        <Bindable(True), ListBindable(True)> _
        Public Class ReportingRunDates
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance. All members use it only for debug tracing, so
        ''' removing a call changes no behaviour.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Initialization"
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.new(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the standard deserialization constructor signature. It forwards both arguments
        ''' unchanged to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
#End Region

#Region "Public Methods"
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is applied only when Name is empty, so a name supplied through the
            ' (Name, ParentObject) constructor is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "ReportingRunDates"
            End If
            MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.ReportingInfo
            ' _List and _Item hold the declared collection and item types. _ListType and _ItemType
            ' hold whatever App maps each one to, which may be a different concrete type.
            _List = GetType(ReportingRunDates)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ReportingRunDate)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ReportingRunDate
            Get
                ' An out-of-range index returns Nothing instead of throwing. With Count = 3, both
                ' index 3 and index -1 yield Nothing, so callers must check the result.
                If (nIndex >= 0) And (nIndex < Me.Count) Then
                    Return DirectCast(MyBase.Item(nIndex), ReportingRunDate)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        Public Overloads Function Find(ByVal Match As Predicate(Of ReportingRunDate)) As ReportingRunDate
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ReportingRunDate))")
            ' A null predicate is rejected before Expand runs, so no load is triggered for a bad
            ' call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim collection As ReportingRunDates = Expand()
            ' The search runs over the collection returned by Expand rather than over Me directly.
            ' Each element goes through CType, so any element that is not a ReportingRunDate
            ' raises InvalidCastException. When nothing matches, the result is Nothing.
            Return collection.Select(Of ReportingRunDate)(Function(obj) CType(obj, ReportingRunDate)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        Public Overloads Function FindAll(ByVal Match As Predicate(Of ReportingRunDate)) As List(Of ReportingRunDate)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingRunDate))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim collection As ReportingInfo.ReportingRunDates = Expand()
            ' ToList always returns a new list, which is empty rather than Nothing when no element
            ' matches. Changing that list does not change the collection.
            Return collection.Select(Of ReportingRunDate)(Function(obj) CType(obj, ReportingRunDate)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' The three Expand overloads add logging and narrow the return type to ReportingRunDates.
        ''' The filtering and appending are done entirely by the base class.
        ''' </summary>
        Public Overloads Function Expand() As ReportingRunDates
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As ReportingRunDates
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingRunDates
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        Public Overridable Overloads Sub Fill(ByVal Application As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal Application As String,ByVal OrganizationId As String,ByVal OrganizationUnitId As String)")
            ' Reset clears earlier criteria so that repeated Fill calls do not accumulate
            ' conditions. The three values added afterwards are the key columns at KeyPosition 1
            ' to 3 in InitializeSchema.
            Filter.Reset()
            Filter.Add("Application",Application)
            Filter.Add("OrganizationId",OrganizationId)
            Filter.Add("OrganizationUnitId",OrganizationUnitId)
            ' Visual Basic is case-insensitive, so fill() is the parameterless Fill overload,
            ' which loads using the Filter just prepared.
            fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As ReportingRunDate) as int32
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingRunDate)")
            MyBase.Add(Item)
            ' The returned index is Count - 1 after the base Add. With 4 items before the call,
            ' the new item is reported at index 4.
            Return Me.Count - 1
        End Function

        Public Overridable Overloads Function Add() as ReportingRunDate
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item and returns it, typed here as ReportingRunDate.
            Return MyBase.Add()
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As ReportingRunDate)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingRunDate)")
            MyBase.Remove(Item)
        End Sub

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "" , Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Schema = New Schema()
            ' A null or empty argument falls back to a default. The schema name becomes
            ' _List.FullName, which requires InitializeClass to have set _List already; the
            ' caption becomes "Reporting Run Date".
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Reporting Run Date"
            End If
            objSchema.TableName = "TRS_RUN_DATE"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = 0

            ' Application, OrganizationId and OrganizationUnitId together form the key, in that
            ' order. The remaining properties have no KeyPosition.
            Dim pi_Application AS New StringValuePropertyInfo   
            With  pi_Application
			   .Name = "Application"
			   .ColumnName = "APPLICATION"
			   .Type = GetType(string)
			   .PropertyType = 0
			   .Caption = "Application"
			   .IsValueType = True
			   .KeyPosition = 1
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "APPLICATION_CODE_MEDIUM"
			   .AccessModifier = 1
			   .MinLength = 0
			   ' String properties bound their length with MinLength and MaxLength. Application
			   ' allows up to 120 characters, the organization ids up to 8, and the user ids up to
			   ' 20.
			   .MaxLength = 120
			   .Capitalization = 5
            End With
            objSchema.PropertyInfoList.Add(pi_Application)

            Dim pi_OrganizationId AS New StringValuePropertyInfo   
            With  pi_OrganizationId
			   .Name = "OrganizationId"
			   .ColumnName = "ORG_ID"
			   .Type = GetType(string)
			   .PropertyType = 0
			   .Caption = "Organization Id"
			   .IsValueType = True
			   .KeyPosition = 2
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "ORG"
			   .AccessModifier = 1
			   .MinLength = 0
			   .MaxLength = 8
			   .Capitalization = 5
            End With
            objSchema.PropertyInfoList.Add(pi_OrganizationId)

            Dim pi_OrganizationUnitId AS New StringValuePropertyInfo   
            With  pi_OrganizationUnitId
			   .Name = "OrganizationUnitId"
			   .ColumnName = "ORG_UNIT_ID"
			   .Type = GetType(string)
			   .PropertyType = 0
			   .Caption = "Organization Unit Id"
			   .IsValueType = True
			   .KeyPosition = 3
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "ORG"
			   .AccessModifier = 1
			   .MinLength = 0
			   .MaxLength = 8
			   .Capitalization = 5
            End With
            objSchema.PropertyInfoList.Add(pi_OrganizationUnitId)

            ' LastRunDate is a date column with no key position, no default and no length limits.
            Dim pi_LastRunDate AS New DateValuePropertyInfo   
            With  pi_LastRunDate
			   .Name = "LastRunDate"
			   .ColumnName = "LAST_RUN_DATE"
			   .Type = GetType(DateTime)
			   .PropertyType = 0
			   .Caption = "Last Run Date"
			   .IsValueType = True
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "datetime"
			   .AccessModifier = 1
            End With
            objSchema.PropertyInfoList.Add(pi_LastRunDate)

            Dim pi_AddedBy AS New StringValuePropertyInfo   
            With  pi_AddedBy
			   .Name = "AddedBy"
			   .ColumnName = "ADDOPER"
			   .Type = GetType(string)
			   .PropertyType = 0
			   .Caption = "Added By"
			   .IsValueType = True
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "USER_ID"
			   .AccessModifier = 1
			   .MinLength = 0
			   .MaxLength = 20
			   .Capitalization = 5
            End With
            objSchema.PropertyInfoList.Add(pi_AddedBy)

            Dim pi_AddedOn AS New DateValuePropertyInfo   
            With  pi_AddedOn
			   .Name = "AddedOn"
			   .ColumnName = "ADDDATE"
			   .Type = GetType(DateTime)
			   .PropertyType = 0
			   .Caption = "Added On"
			   .IsValueType = True
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "datetime"
			   .AccessModifier = 1
               ' The default is the server's current date with the time removed. It is read once,
               ' when InitializeSchema builds the schema, not separately for each new record.
               .DefaultValue=[Global].App.ServerDateTime.Date
            End With
            objSchema.PropertyInfoList.Add(pi_AddedOn)

            Dim pi_ChangedBy AS New StringValuePropertyInfo   
            With  pi_ChangedBy
			   .Name = "ChangedBy"
			   .ColumnName = "MODOPER"
			   .Type = GetType(string)
			   .PropertyType = 0
			   .Caption = "Changed By"
			   .IsValueType = True
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "USER_ID"
			   .AccessModifier = 1
			   .MinLength = 0
			   .MaxLength = 20
			   .Capitalization = 5
            End With
            objSchema.PropertyInfoList.Add(pi_ChangedBy)

            Dim pi_ChangedOn AS New DateValuePropertyInfo   
            With  pi_ChangedOn
			   .Name = "ChangedOn"
			   .ColumnName = "MODDATE"
			   .Type = GetType(DateTime)
			   .PropertyType = 0
			   .Caption = "Changed On"
			   .IsValueType = True
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "datetime"
			   .AccessModifier = 1
            End With
            objSchema.PropertyInfoList.Add(pi_ChangedOn)

            ' ConcurrencyId is a long that defaults to 0. It is limited to the range 0 through
            ' 999999999999, which fits easily within a 64-bit value.
            Dim pi_ConcurrencyId AS New LongValuePropertyInfo   
            With  pi_ConcurrencyId
			   .Name = "ConcurrencyId"
			   .ColumnName = "CONCURRENCY_ID"
			   .Type = GetType(long)
			   .PropertyType = 0
			   .Caption = "Concurrency Id"
			   .IsValueType = True
			   .IsNumberGeneratedUpfront = False 
			   .Unicode = False
			   .TypeRef = "CONCURRENCY_ID"
			   .AccessModifier = 1
                .DefaultValue=0 
			   .MinValue = 0
              .MaxValue = 999999999999
            End With
            objSchema.PropertyInfoList.Add(pi_ConcurrencyId)

            ' The schema is registered only after all eight property definitions have been added
            ' to it.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Builds descriptors from the implementation type that App maps ReportingRunDate to. It
        ''' searches that type for a public static PropertyDescriptors method, and FlattenHierarchy
        ''' includes static methods inherited from base types. If the method is found, it is invoked
        ''' with no instance and no arguments; otherwise TypeDescriptor supplies the type's
        ''' properties. GetMethod throws AmbiguousMatchException if more than one overload of that
        ''' name exists.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim classType As Type = App.GetAPITypeForInterface(GetType(ReportingRunDate))
            Dim mInfo As Reflection.MethodInfo = classType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If mInfo Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(classType)
            Else
                Return CType(mInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class
End Namespace

' Provides a typed, data-bound collection of application parameter records mapped onto the
' APP_PARAMETER table, built on BusinessObjectCollection. InitializeClass records the list and
' item types and resolves the concrete API type for each through App.GetAPITypeForInterface, and
' InitializeSchema then describes every column for the base class to use. Find and FindAll search
' the result of Expand rather than only the items already held, while Fill narrows the shared
' Filter to one subsystem and parameter name before loading. The Add and Remove overloads log and
' forward to the base, and PropertyDescriptors asks the resolved item type for its descriptors.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Reflection
Imports TIMSS.Enumerations
Imports System.Linq.Expressions
Imports System.Collections.ObjectModel
Imports Milerel.API.Core
Imports Milerel.Logging
Namespace ApplicationInfo

	<Serializable(), Description("ApplicationParameters"), Bindable(true), ComponentModel.ListBindable(True)>
	Public Class ApplicationParameters
		Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance; the collection methods log with BusinessContext,
        ''' while the two initializers log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Base Class Overrides"
		'''------------------------------------------------------------------------------
		''' Name: New
		''' Purpose: Constructor for ApplicationParameters class
		''' <example>
		''' <code>
		''' Dim o As New ApplicationParameters
		''' </code></example>
		'''------------------------------------------------------------------------------
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers unchanged to the base
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

		'''------------------------------------------------------------------------------
		''' Name: New
		''' Purpose: Constructor for ApplicationParameters class with specified name and parent
		''' <example>
		''' <code>
		''' Dim o As New ApplicationParameters("MySubObject",oParent)
		''' </code></example>
		'''------------------------------------------------------------------------------
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			' Creates a collection under the given name that belongs to ParentObject.
			MyBase.New(Name, ParentObject)
		End Sub
		''' <exclude />
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Forwards the serialization data to the base so a serialized collection can be
			' rebuilt.
			MyBase.New(info, context)
		End Sub

		'''------------------------------------------------------------------------------
		''' Name: InitializeClass
		''' Purpose: Set the initial properties of the class
		''' <example>
		''' <code>
		''' InitializeClass
		''' </code></example>
		'''------------------------------------------------------------------------------
		Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set is kept, and only an empty name is replaced with the
            ' class name.
            If (Me.Name.Length = 0) Then
                Me.Name = "ApplicationParameters"
            End If
			Me.MilerelNamespace = NamespaceEnum.ApplicationInfo
            ' InitializeSchema uses _List.FullName as its default schema name, so _List must be
            ' set before the schema is built.
            _List = GetType(ApplicationParameters)
            ' Each pair holds the declared type and the concrete API type resolved for it, first
            ' for the list and then for its items.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationParameter)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region " Default Indexed Property Access "
		'''------------------------------------------------------------------------------
		''' Name: this
		''' Purpose: Default indexed property for accessing individual objects in the collection
		''' <example>
		''' <code>
		''' oApplicationParameters(0).??? = "abc"
		''' </code></example>
		'''------------------------------------------------------------------------------
		Public Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationParameter
			Get
                ' An index out of range returns Nothing instead of throwing; on a three-item
                ' collection, both Item(3) and Item(-1) give Nothing.
                If (nIndex >= 0 And nIndex < Count) Then
                    Return CType(MyBase.Item(nIndex), ApplicationParameter)
                Else
                    Return Nothing
                End If
			End Get
		End Property
#End Region
#Region " Collection Methods "
        '''------------------------------------------------------------------------------
        ''' Name: Find
        ''' Purpose: Search the collection for a specific ApplicationParameter object
        ''' <example>
        ''' <code>
        ''' oApplicationParameters.Find(Function(ByVal ???) ? = ?)
        ''' </code></example>
        '''------------------------------------------------------------------------------
        Public Function Find(ByVal Match As Predicate(Of ApplicationParameter)) As ApplicationParameter
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationParameter))")
            ' A null predicate is rejected before Expand runs, so nothing is loaded for an invalid
            ' call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection returned by Expand. The first item in its order
            ' that matches is returned, or Nothing when no item matches.
            Dim oList As ApplicationParameters = Expand()
            Return (From obj As ApplicationParameter In oList
                    Where Match(obj)).FirstOrDefault()
        End Function

        '''------------------------------------------------------------------------------
        ''' Name: FindAll
		''' Purpose: Finds all specific ApplicationParameter objects in the collection
        ''' <example>
        ''' <code>
		''' oApplicationParameters.FindAll(Function(ByVal ???) ? = ?)
        ''' </code></example>
        '''------------------------------------------------------------------------------
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationParameter)) As List(Of ApplicationParameter)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationParameter))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Expand supplies the items, and every match is kept in collection order.
            Dim oList As ApplicationParameters = Expand()
            ' Returns a new list, which is empty rather than Nothing when no item matches.
            Return (From obj As ApplicationParameter In oList
                    Where Match(obj)).ToList()
        End Function

        '''------------------------------------------------------------------------------
        ''' Name: Expand
        ''' Purpose: Expand the collection
        ''' <example>
        ''' <code>
        ''' oApplicationParameters.Expand()
        ''' </code></example>
        '''------------------------------------------------------------------------------
		Public Overloads Function Expand() As ApplicationParameters
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' CType throws InvalidCastException if the base returns anything other than an
            ' ApplicationParameters.
            Return CType(MyBase.Expand(), ApplicationParameters)
		End Function

        '''------------------------------------------------------------------------------
        ''' Name: Expand
        ''' Purpose: Expand the collection
        ''' <example>
        ''' <code>
        ''' oApplicationParameters.Expand()
        ''' </code></example>
        '''------------------------------------------------------------------------------
        Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationParameters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter is passed through unchanged, and the base result is cast in the same way
            ' as in the parameterless overload.
            Return CType(MyBase.Expand(newFilter), ApplicationParameters)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationParameters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is forwarded to the base together with the filter.
            Return CType(MyBase.Expand(newFilter, append), ApplicationParameters)
        End Function

        Public Overridable Overloads Sub Fill(ByVal Subsystem As String, ByVal ParameterName As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal Subsystem As String,ByVal ParameterName As String)")
            ' Reset runs first so that only the two criteria added here apply to the Fill that
            ' follows.
            Filter.Reset()
            ' Subsystem and ParameterName are key positions 1 and 2 in the schema, so with both
            ' given the fill targets a single parameter key.
            Filter.Add("Subsystem", Subsystem)
            Filter.Add("ParameterName", ParameterName)
            Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As ApplicationParameter) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationParameter)")
            MyBase.Add(Item)
            ' The returned index is taken as the last position; adding to a collection of four
            ' items returns 4.
            Return Count - 1
        End Function

        Public Overridable Overloads Function Add() As ApplicationParameter
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item, and the cast assumes it is an ApplicationParameter.
            Return CType(MyBase.Add(), ApplicationParameter)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationParameter)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationParameter)")
            MyBase.Remove(Item)
        End Sub
#End Region

#Region " Schema Initialization (Generated from Database) "
		'''------------------------------------------------------------------------------
		''' Name: InitializeSchema
		''' Purpose: Set the initial properties of the class
		''' <example>
		''' <code>
		''' InitializeSchema()
		''' </code></example>
		'''------------------------------------------------------------------------------
		Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

   ' A new schema is built on each call and is registered in Schemas only once all its properties
   ' have been added.
   Dim mySchema As Schema = New Schema()

  ' With no name given, the schema is named after the full type name of _List.
  If String.IsNullOrEmpty(strFullName) Then
   mySchema.Name=_List.FullName()
  Else
   mySchema.Name=strFullName
  End If

  If String.IsNullOrEmpty(strItemCaption) Then
   mySchema.ItemCaption="Application Parameter"
  Else
   mySchema.ItemCaption=strItemCaption
  End If
   ' Every property below maps onto a column of this table.
   mySchema.TableName="APP_PARAMETER"
   mySchema.UsePrimarySearchGroup=True
   mySchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

   ' AddedBy is a required user-id string of at most 20 characters, stored in ADDOPER.
   Dim prop1 AS New StringValuePropertyInfo()
   With prop1
    .Name="AddedBy"
    .ColumnName="ADDOPER"
    .Type=GetType(string)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Added by"
    .IsValueType = True
    .IsRequired = True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "USER_ID"
    .AccessModifier=AccessModifiers.Public
    .MaxLength = 20
   End With
   mySchema.Add(prop1)

   ' The date properties set no MaxLength, unlike the string properties.
   Dim prop2 AS New DateValuePropertyInfo()
   With prop2
    .Name="AddedOn"
    .ColumnName="ADDDATE"
    .Type=GetType(DateTime)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Added on"
    .IsValueType = True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "datetime"
    .AccessModifier=AccessModifiers.Public
   End With
   mySchema.Add(prop2)

   ' ChangedBy has the same user-id shape and 20-character limit as AddedBy but is not required.
   Dim prop3 AS New StringValuePropertyInfo()
   With prop3
    .Name="ChangedBy"
    .ColumnName="MODOPER"
    .Type=GetType(string)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Modified by"
    .IsValueType = True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "USER_ID"
    .AccessModifier=AccessModifiers.Public
    .MaxLength = 20
   End With
   mySchema.Add(prop3)

   Dim prop4 AS New DateValuePropertyInfo()
   With prop4
    .Name="ChangedOn"
    .ColumnName="MODDATE"
    .Type=GetType(DateTime)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Modified on"
    .IsValueType = True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "datetime"
    .AccessModifier=AccessModifiers.Public
   End With
   mySchema.Add(prop4)

   ' Comments allow up to 2000 characters and, like ParameterName and ParameterValue, are offered
   ' in advanced search.
   Dim prop5 AS New StringValuePropertyInfo()
   With prop5
    .Name="Comments"
    .ColumnName="COMMENTS"
    .Type=GetType(string)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Comments"
    .IsValueType = True
    .IsAvailableforAdvancedSearch=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "COMMENTS_LONG"
    .AccessModifier=AccessModifiers.Public
    .MaxLength = 2000
   End With
   mySchema.Add(prop5)

   ' ConcurrencyId is bounded from 0 to 999999999999, which is twelve nines.
   Dim prop6 AS New LongValuePropertyInfo()
   With prop6
    .Name="ConcurrencyId"
    .ColumnName="CONCURRENCY_ID"
    .Type=GetType(long)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Concurrency ID"
    .IsValueType = True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "CONCURRENCY_ID"
    .AccessModifier=AccessModifiers.Public
    .MinValue = 0
    .MaxValue = 999999999999
   End With
   mySchema.Add(prop6)

   ' Description is required and limited to 255 characters.
   Dim prop7 AS New StringValuePropertyInfo()
   With prop7
    .Name="Description"
    .ColumnName="DESCRIPTION"
    .Type=GetType(string)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Description"
    .IsValueType = True
    .IsRequired = True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "LONG_DESCRIPTION"
    .AccessModifier=AccessModifiers.Public
    .MaxLength = 255
   End With
   mySchema.Add(prop7)

   Dim prop8 AS New StringValuePropertyInfo()
   With prop8
    .Name="ParameterName"
    .ColumnName="PARAMETER_NAME"
    .Type=GetType(string)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Parameter Name"
    .IsValueType = True
    .IsRequired = True
    ' Key position 2 makes ParameterName the second part of the record key, after Subsystem.
    .KeyPosition = 2
    .IsAvailableforAdvancedSearch=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "varchar"
    .AccessModifier=AccessModifiers.Public
    .MaxLength = 40
   End With
   mySchema.Add(prop8)

   ' ParameterValue is required but sets no MaxLength, unlike the other string properties.
   Dim prop9 AS New StringValuePropertyInfo()
   With prop9
    .Name="ParameterValue"
    .ColumnName="PARAMETER_VALUE"
    .Type=GetType(string)
    .PropertyType = PropertyTypeEnum.Value
    .Caption="Parameter Value"
    .IsValueType = True
    .IsRequired = True
    .IsAvailableforAdvancedSearch=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef = "varchar"
    .AccessModifier=AccessModifiers.Public
   End With
   mySchema.Add(prop9)

   ' Subsystem is a code property whose values come from the dynamic lookup AppSubsystemLookup,
   ' and its column name is written in mixed case.
   Dim prop10 AS New CodePropertyInfo()
   With prop10
    .LookupType = Core.LookupEnums.LookupConfigType.DynamicLookup
    .LookupName="AppSubsystemLookup"
    .Name="Subsystem"
    .ColumnName="Subsystem"
    .Type=GetType(string)
    .PropertyType = PropertyTypeEnum.Code
    .Caption="Subsystem"
    .IsValueType = True
    .IsRequired = True
    ' Key position 1 makes Subsystem the leading part of the key that Fill filters on.
    .KeyPosition = 1
    .Unicode = False
    .TypeRef = "SUBSYSTEM_CODE"
    .AccessModifier=AccessModifiers.Public
   End With
   mySchema.Add(prop10)

        ' The completed schema is added to Schemas, from which the base class reads the column
        ' mapping.
        Schemas.Add(mySchema)
            _logger.Debug("Exiting InitializeSchema")
		End Sub
#End Region

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Descriptors come from the concrete type resolved for ApplicationParameter rather
            ' than from the declared type itself.
            Dim tInfo As Type = GetType(ApplicationParameter)
            Dim tPropertyType = App.GetAPITypeForInterface(tInfo)
            ' FlattenHierarchy lets a public static PropertyDescriptors method that the resolved
            ' type inherits from a base class also be found.
            Dim oMethod As Reflection.MethodInfo = tPropertyType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
            If oMethod Is Nothing Then
                ' With no such method, the standard TypeDescriptor properties of the resolved type
                ' are used instead.
                Return ComponentModel.TypeDescriptor.GetProperties(tPropertyType)
            Else
                ' The method is static and takes no parameters, so Invoke gets Nothing for both
                ' the target and the arguments; DirectCast throws if the result is not a
                ' PropertyDescriptorCollection.
                Return DirectCast(oMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace

' Holds a typed, bindable list of broadcast communication business objects backed by the
' APP_BROADCAST_COMMUNICATION table. InitializeClass records the list and item interface types and
' resolves their concrete API types, and InitializeSchema then builds the column metadata that the
' base class uses. Find and FindAll first call Expand and then filter the items it returns in
' memory. Fill(id) clears the shared Filter, adds the key value and hands off to the base Fill.
' The Add, Remove and Expand overloads pass through to the base class and cast the result to the
' typed item or list.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace ApplicationInfo

    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below. Bindable and
    ''' ListBindable let designers and data-binding controls bind to this list.
    ''' </summary>
    <System.Serializable()> _
    <Description("ApplicationBroadcastCommunications")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class ApplicationBroadcastCommunications
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' Shared by every instance of this class, so the log output is not tied to any one
        ''' collection.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' VB still calls the base parameterless constructor implicitly before this empty body
        ''' runs.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit context to the base class unchanged.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Builds the collection as a named child of an existing business object.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Called during deserialization, and it only restores the state the base class serialized.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' InitializeSchema falls back to _List.FullName, so _List must be assigned here before the
        ''' schema is built. The Name default applies only when no name was given, so a name passed
        ''' to the constructor is kept.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Me.Name.Length = 0 Then Me.Name = "ApplicationBroadcastCommunications"
            MyBase.MilerelNamespace = NamespaceEnum.ApplicationInfo
            ' Each pair stores the interface type and the concrete API type that App maps to it,
            ' once for the list and once for the item.
            _List = GetType(ApplicationBroadcastCommunications)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationBroadcastCommunication)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Returns Nothing when the index is out of range instead of throwing. For example, with
        ''' Count = 3, both index 3 and index -1 give Nothing, and index 2 gives the last item.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As ApplicationBroadcastCommunication
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ApplicationBroadcastCommunication)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Searches the collection returned by Expand rather than only the items already held. Each
        ''' element is cast to the item type, and the first one the predicate accepts is returned.
        ''' If no element matches, FirstOrDefault gives Nothing.
        ''' </summary>
        Public Function Find(Match As Predicate(Of ApplicationBroadcastCommunication)) As ApplicationBroadcastCommunication
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationBroadcastCommunication))")
            ' The null check runs before Expand, so a missing predicate fails without triggering a
            ' load.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim objects As ApplicationBroadcastCommunications = Expand()
            Return objects.Select(Of ApplicationBroadcastCommunication)(Function(obj) DirectCast(obj, ApplicationBroadcastCommunication)).Where(Function(X) Match(X)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Uses the same Expand-then-filter path as Find but collects every match into a new List.
        ''' When nothing matches, the result is an empty list, not Nothing.
        ''' </summary>
        Public Function FindAll(Match As Predicate(Of ApplicationBroadcastCommunication)) As List(Of ApplicationBroadcastCommunication)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationBroadcastCommunication))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim objects As ApplicationBroadcastCommunications = Expand()
            Return objects.Select(Of ApplicationBroadcastCommunication)(Function(obj) DirectCast(obj, ApplicationBroadcastCommunication)).Where(Function(X) Match(X)).ToList
        End Function

        ''' <summary>
        ''' Narrows the base return type. DirectCast throws InvalidCastException if the base returns
        ''' a different collection type.
        ''' </summary>
        Public Overloads Function Expand() As ApplicationBroadcastCommunications
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), ApplicationBroadcastCommunications)
        End Function

        ''' <summary>
        ''' Takes a new Filter for the expansion and casts the result the same way as the
        ''' parameterless Expand.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter) As ApplicationBroadcastCommunications
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ApplicationBroadcastCommunications)
        End Function

        ''' <summary>
        ''' The append flag is passed straight to the base Expand. The meaning of append is set
        ''' there, not here.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As ApplicationBroadcastCommunications
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationBroadcastCommunications)
        End Function

        ''' <summary>
        ''' Reset runs before Add so that criteria from an earlier Fill are not combined with this
        ''' key. The Long is converted to its string form (42 becomes "42") because Filter values
        ''' are passed as strings. The parameterless Fill then loads using the filter built here.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ApplicationBroadcastCommunicationId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ApplicationBroadcastCommunicationId As Long)")
            MyBase.Filter.Reset()
            MyBase.Filter.Add("ApplicationBroadcastCommunicationId", CType(ApplicationBroadcastCommunicationId, String))
            Fill()
        End Sub

        ''' <summary>
        ''' The returned index is Count - 1 read after the base Add. Adding to a list of 2 items
        ''' returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(Item As ApplicationBroadcastCommunication) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationBroadcastCommunication)")
            MyBase.Add(Item)
            Return (MyBase.Count - 1)
        End Function
        ''' <summary>
        ''' Lets the base class create and add a new item, then casts it to the typed item.
        ''' </summary>
        Public Overridable Overloads Function Add() As ApplicationBroadcastCommunication
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ApplicationBroadcastCommunication)
        End Function

        ''' <summary>
        ''' Only forwards to the base Remove with the typed item.
        ''' </summary>
        Public Overridable Overloads Sub Remove(Item As ApplicationBroadcastCommunication)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationBroadcastCommunication)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Both optional arguments fall back to defaults when they are empty or Nothing. The schema
        ''' name then comes from _List, and the caption becomes the fixed item caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Application Broadcast Communication"
            End If
            ' All property infos below map a .NET property name to a column of this table.
            oSchema.TableName = "APP_BROADCAST_COMMUNICATION"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.NotSet

            ' These three variables are reused, but each gets a new instance before its With
            ' block. A property info already added to the schema is therefore never modified
            ' afterwards.
            Dim oStringValuePropertyInfo As StringValuePropertyInfo
            Dim oDateValuePropertyInfo As DateValuePropertyInfo
            Dim oLongValuePropertyInfo As LongValuePropertyInfo

            oStringValuePropertyInfo = New StringValuePropertyInfo()
            With oStringValuePropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy and AddedOn are required, while ChangedBy and ChangedOn further down are
                ' not.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                ' User ID columns (AddedBy and ChangedBy) accept at most 20 characters.
                .MaxLength = 20
            End With
            oSchema.Add(oStringValuePropertyInfo)
            oDateValuePropertyInfo = New DateValuePropertyInfo()
            With oDateValuePropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            oSchema.Add(oDateValuePropertyInfo)
            oLongValuePropertyInfo = New LongValuePropertyInfo()
            With oLongValuePropertyInfo
                .Name = "ApplicationBroadcastCommunicationId"
                .ColumnName = "APP_BROADCAST_COMM_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Application Broadcast Communication ID"
                .IsValueType = True
                .IsRequired = True
                ' KeyPosition 1 makes this ID the only key column in the schema. Fill(id) filters
                ' on the same property name.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Private
                ' The allowed range is plus or minus twelve nines (999,999,999,999).
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            oSchema.Add(oLongValuePropertyInfo)
            oStringValuePropertyInfo = New StringValuePropertyInfo()
            With oStringValuePropertyInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 20
            End With
            oSchema.Add(oStringValuePropertyInfo)
            oDateValuePropertyInfo = New DateValuePropertyInfo()
            With oDateValuePropertyInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            oSchema.Add(oDateValuePropertyInfo)
            oStringValuePropertyInfo = New StringValuePropertyInfo()
            With oStringValuePropertyInfo
                .Name = "Comment"
                .ColumnName = "COMMENT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                ' Comment is the longest text column, with a limit of 2000 characters.
                .MaxLength = 2000
            End With
            oSchema.Add(oStringValuePropertyInfo)
            oLongValuePropertyInfo = New LongValuePropertyInfo()
            With oLongValuePropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Private
                ' ConcurrencyId is required but defaults to 0, so a new item starts with that
                ' value.
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            oSchema.Add(oLongValuePropertyInfo)
            oStringValuePropertyInfo = New StringValuePropertyInfo()
            With oStringValuePropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                ' OrganizationId and OrganizationUnitId share the ORG type reference and an
                ' 8-character limit.
                .MaxLength = 8
            End With
            oSchema.Add(oStringValuePropertyInfo)
            oStringValuePropertyInfo = New StringValuePropertyInfo()
            With oStringValuePropertyInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 8
            End With
            oSchema.Add(oStringValuePropertyInfo)
            oStringValuePropertyInfo = New StringValuePropertyInfo()
            With oStringValuePropertyInfo
                .Name = "SourceApplication"
                .ColumnName = "SOURCE_APPL"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Source Application"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                ' SourceApplication is limited to 12 characters.
                .MaxLength = 12
            End With
            oSchema.Add(oStringValuePropertyInfo)
            oLongValuePropertyInfo = New LongValuePropertyInfo()
            With oLongValuePropertyInfo
                .Name = "TotalRecords"
                .ColumnName = "TOTAL_RECORDS"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Total Records"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_LARGE"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = 0
                ' TotalRecords uses a narrower range than the ID columns: plus or minus ten nines
                ' (9,999,999,999), with a default of 0.
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            oSchema.Add(oLongValuePropertyInfo)

            ' The schema is registered only after all of its property infos have been added.
            MyBase.Schemas.Add(oSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Describes the properties of the item type, not of the collection. The concrete API item
        ''' type is resolved through App, and the code looks for a public static PropertyDescriptors
        ''' method on it. FlattenHierarchy lets that lookup find the method on a base class as well.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim APIType As Type = App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ApplicationInfo.ApplicationBroadcastCommunication))
            Dim mi As System.Reflection.MethodInfo = APIType.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.FlattenHierarchy Or (System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.[Public])))
            ' If no such method exists, the standard TypeDescriptor reflection over the concrete
            ' item type is used instead.
            If mi Is Nothing Then
                Return TypeDescriptor.GetProperties(APIType)
            End If
            ' The target passed to Invoke is Nothing because the method found is static. No
            ' arguments are passed.
            Return DirectCast(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function

    End Class
End Namespace

' Holds a bindable, serializable collection of ApplicationMessageText business objects mapped to
' the APP_MESSAGE_TEXT table, where each row is keyed by subsystem, message ID and language.
' InitializeClass records the declared list and item types and the API types that
' App.GetAPITypeForInterface returns for them. InitializeSchema then builds the column metadata
' that the base collection uses to map rows to properties. Fill(subsystem, messageId, language)
' resets the shared Filter, adds the three key values and runs the base Fill. Find and FindAll run
' a caller's predicate over the result of Expand, and most other members forward to the base
' collection with typed results and debug logging.
Imports Milerel.Logging
Imports Milerel.API
Imports Milerel.API.Core

Namespace ApplicationInfo
    <Serializable()> _
    <System.ComponentModel.Description("ApplicationMessageTextList")> _
    <ComponentModel.Bindable(True)> <ComponentModel.ListBindable(True)> _
    Public Class ApplicationMessageTextList
        Inherits Core.BusinessObjectCollection

        ''' <summary>
        ''' Shadows the base logger so that entries from this class are logged under its own class
        ''' logger, and one instance is shared by all lists of this type.
        ''' </summary>
        Private Shared Shadows ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' collection and does nothing more here.
        ''' </summary>
        Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Creates the list under a given name and parent object, and InitializeClass keeps this
        ''' name because it only fills in a default when Name is empty.
        ''' </summary>
        Sub New(ByVal [Name] As String, ByVal ParentObject As Core.BusinessObject)
            MyBase.New([Name], ParentObject)
        End Sub
        ''' <summary>
        ''' Passes the serialized state to the base constructor so that the &lt;Serializable()&gt;
        ''' list can be rebuilt from SerializationInfo.
        ''' </summary>
        Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
        ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A caller-supplied name is kept, and only an empty name gets the class name as its
            ' default.
            If Me.Name.Length = 0 Then Me.Name = "ApplicationMessageTextList"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            ' _List and _Item keep the declared types, while _ListType and _ItemType hold what
            ' App.GetAPITypeForInterface returns for them. InitializeSchema falls back to
            ' _List.FullName, so it relies on _List being set here.
            _List = GetType(ApplicationMessageTextList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationMessageText)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationMessageText
            Get
                ' An out-of-range index returns Nothing instead of throwing. For example, with
                ' Count = 3, index 3 or -1 gives Nothing and index 2 returns the third item. VB's
                ' And evaluates both comparisons, which is harmless here.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return MyBase.Item(nIndex)
                End If
                Return Nothing
            End Get
        End Property

        Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationMessageText)) As ApplicationMessageText
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationMessageText))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Walks the list produced by Expand() rather than Me directly and casts each
            ' BusinessObject to ApplicationMessageText. It returns the first item the predicate
            ' accepts, or Nothing when none matches. An element of another type makes CType throw
            ' InvalidCastException.
            Return (From obj As BusinessObject In Me.Expand()
                            Select CType(obj, ApplicationMessageText)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationMessageText)) As List(Of ApplicationMessageText)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationMessageText))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Uses the same walk as Find but collects every match into a new List, so no match
            ' gives an empty list rather than Nothing.
            Return (From obj As BusinessObject In Me.Expand()
                            Select CType(obj, ApplicationMessageText)).Where(Function(obj) Match(obj)).ToList()
        End Function

        Public Shadows Function Expand() As ApplicationMessageTextList
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The Expand overloads only narrow the base result to ApplicationMessageTextList, so
            ' callers get a typed list without a cast of their own.
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Core.Filter) As ApplicationMessageTextList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Core.Filter, append As Boolean) As ApplicationMessageTextList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed through unchanged, so whether the new results are added to
            ' existing items or replace them is decided by the base Expand.
            Return MyBase.Expand(newFilter, append)
        End Function

        Public Overridable Overloads Sub Fill(ByVal Subsystem As String, ByVal MessageId As Long, ByVal Language As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal Subsystem As String,ByVal MessageId As Long,ByVal Language As String)")
            ' The filter is reset first so that the three conditions below replace any earlier
            ' criteria instead of adding to them.
            Filter.Reset()
            Filter.Add("Subsystem", Subsystem)
            ' MessageId is stored in the filter as text. For example, 1042 becomes "1042".
            Filter.Add("MessageId", CStr(MessageId))
            Filter.Add("Language", Language)
            ' Runs the parameterless base Fill, which uses the Filter just built. The three
            ' conditions match the key columns, whose KeyPosition values are 1, 2 and 3 in
            ' InitializeSchema.
            Fill()
        End Sub

        Public Overridable Shadows Function Add(ByVal Item As ApplicationInfo.ApplicationMessageText) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationMessageText)")
            MyBase.Add(Item)
            ' The returned index is Count - 1 after the base Add, which is the last position.
            ' Adding to a list of two items returns 2.
            Return Me.Count - 1
        End Function

        Public Overridable Shadows Function Add() As ApplicationMessageText
            _logger.Debug(BusinessContext, "Executing Add()")
            ' Returns the new item that the base Add creates, so the caller can set its properties
            ' directly.
            Return MyBase.Add()
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationInfo.ApplicationMessageText)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationMessageText)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds one schema for the list. A non-empty strFullName or strItemCaption overrides the
        ''' defaults, and an empty or Nothing value falls back to _List.FullName and "Application
        ''' Message Text".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As Core.Schema = New Core.Schema()

            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Application Message Text"
            End If
            ' Every property added below maps to a column of this table, and the schema is marked
            ' as a table rather than another database object type.
            oSchema.TableName = "APP_MESSAGE_TEXT"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table
            ' AddedBy is the only audit column marked IsRequired. Its value is limited to 20
            ' non-Unicode characters and uses the USER_ID type reference.
            Dim oProperty As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo()
            With oProperty
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            oSchema.Add(oProperty)
            ' AddedOn and ChangedOn set no IsRequired flag and no MaxLength, and their value type
            ' is DateTime.
            Dim oProperty1 As Core.DateValuePropertyInfo = New Core.DateValuePropertyInfo()
            With oProperty1
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(oProperty1)
            Dim oProperty2 As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo()
            With oProperty2
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            oSchema.Add(oProperty2)
            Dim oProperty3 As Core.DateValuePropertyInfo = New Core.DateValuePropertyInfo()
            With oProperty3
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(oProperty3)
            ' ConcurrencyId is limited to the range 0 through 999999999999, which is twelve
            ' digits, and carries no key position.
            Dim oProperty4 As Core.LongValuePropertyInfo = New Core.LongValuePropertyInfo()
            With oProperty4
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(oProperty4)
            Dim oProperty5 As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo()
            With oProperty5
                .Name = "Language"
                .ColumnName = "LANGUAGE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Language"
                .IsValueType = True
                .IsRequired = True
                ' Language is the third part of the composite key, after Subsystem (1) and
                ' MessageId (2). It is limited to 6 characters.
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LANGUAGE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 6
            End With
            oSchema.Add(oProperty5)
            Dim oProperty6 As Core.LongValuePropertyInfo = New Core.LongValuePropertyInfo()
            With oProperty6
                .Name = "MessageId"
                .ColumnName = "MESSAGE_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Message ID"
                .IsValueType = True
                .IsRequired = True
                ' MessageId is the second key part and shares the 0 through 999999999999 range
                ' used by ConcurrencyId.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oSchema.Add(oProperty6)
            Dim oProperty7 As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo()
            With oProperty7
                .Name = "MessageText"
                .ColumnName = "MESSAGE_TEXT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Message Text"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' MessageText is the only non-key required field, and it is limited to 500
                ' non-Unicode characters of type varchar.
                .MaxLength = 500
            End With
            oSchema.Add(oProperty7)
            Dim oProperty8 As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo()
            With oProperty8
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                .IsRequired = True
                ' Subsystem is the first key part and is limited to 4 characters, which is the
                ' shortest limit in this schema.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUBSYSTEM_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 4
            End With
            oSchema.Add(oProperty8)
            ' The finished schema is registered only after all nine properties have been added.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Resolves the API type for ApplicationMessageText and looks for a public static
        ''' PropertyDescriptors method on it, including inherited static methods because
        ''' FlattenHierarchy is set.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim entityType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationMessageText))
            Dim propertyDescriptorMethod As Reflection.MethodInfo = entityType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If propertyDescriptorMethod Is Nothing Then
                ' When no such method exists, the descriptors come from
                ' TypeDescriptor.GetProperties on the resolved type instead.
                Return System.ComponentModel.TypeDescriptor.GetProperties(entityType)
            End If
            ' Calls the static method with no instance and no arguments and casts its result to
            ' PropertyDescriptorCollection.
            Return CType(propertyDescriptorMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function
    End Class
End Namespace

' Defines a typed collection of customer activity document records on top of
' BusinessObjectCollection, and describes how each record maps to the CUS_ACTIVITY_DOC table.
' InitializeClass names the collection and records the list and item types. InitializeSchema reads
' the list type from that step whenever no full name is passed, so the class setup has to run
' first. The Item, Add, Remove, Expand and Find members wrap base calls and cast the results to
' CustomerActivityDocument. Fill narrows the shared Filter to one key before it loads. Option
' Strict Off lets the reflected PropertyDescriptors result convert implicitly to its declared
' return type.
Option Strict Off

Imports System
Imports System.Reflection
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports System.Data

Namespace CustomerInfo

    ''' <summary>
    ''' The Bindable and ListBindable attributes let designers and data-binding controls treat the
    ''' collection as a bindable list. Serializable pairs with the SerializationInfo constructor
    ''' below.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.ListBindable(True)> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.DescriptionAttribute("CustomerActivityDocuments")> _
    Public Class CustomerActivityDocuments

        Inherits BusinessObjectCollection

#Region "Static Fields"

        ''' <summary>
        ''' One logger shared by every instance, used for the entry, exit and call trace messages
        ''' below.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organisation and organisation unit straight to the base constructor,
        ''' with no local state added.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds a collection that has a name and belongs to a parent business object. Both values
        ''' are handed unchanged to the base.
        ''' </summary>
        Public Sub New(ByVal [Name] As String, ByVal ParentObject As BusinessObject)
            MyBase.New([Name], ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor used by the runtime for ISerializable types. Restoring the
        ''' state is left entirely to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Initialization"

        ''' <summary>
        ''' Sets the metadata the rest of the class depends on. _List and _Item hold the declared
        ''' types, and _ListType and _ItemType hold whatever App.GetAPITypeForInterface resolves for
        ''' them.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' Keeps a name that a constructor already supplied, and only falls back to the class
            ' name when the name is empty.
            If Me.Name.Length = 0 Then
                Me.Name = "CustomerActivityDocuments"
            End If

            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            _List = GetType(CustomerActivityDocuments)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerActivityDocument)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region

#Region "Indexed Accessors"

        ''' <summary>
        ''' Shadows the base indexer, so only callers holding a CustomerActivityDocuments reference
        ''' get this typed, bounds-checked version. For a list of 3 items, indexes 0 to 2 return
        ''' items, and -1 or 3 return Nothing instead of throwing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerActivityDocument
            Get
                If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
                    Return CType(MyBase.Item(nIndex), CustomerActivityDocument)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region "Find"

        ''' <summary>
        ''' Returns the first element of the Expand result that satisfies Match, or Nothing when
        ''' none does. DirectCast throws InvalidCastException if Expand yields an element that is
        ''' not a CustomerActivityDocument.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of CustomerActivityDocument)) As CustomerActivityDocument

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerActivityDocument))")

            ' Rejecting a null predicate up front gives a clear ArgumentNullException instead of a
            ' failure inside the LINQ lambda.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            Return Me.Expand.Select(Of CustomerActivityDocument)(Function(obj As BusinessObject) DirectCast(obj, CustomerActivityDocument)).Where(Function(obj As CustomerActivityDocument) Match(obj)).FirstOrDefault

        End Function

        ''' <summary>
        ''' Same pipeline as Find, but collects every match into a new List. With no matches it
        ''' returns an empty list, not Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of CustomerActivityDocument)) As List(Of CustomerActivityDocument)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerActivityDocument))")

            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            Return Me.Expand.Select(Of CustomerActivityDocument)(Function(obj As BusinessObject) DirectCast(obj, CustomerActivityDocument)).Where(Function(obj As CustomerActivityDocument) Match(obj)).ToList

        End Function

#End Region

#Region "Expand"

        ''' <summary>
        ''' Each Expand overload calls the base method and casts the result back to this collection
        ''' type. DirectCast throws InvalidCastException if the base returns some other collection
        ''' type.
        ''' </summary>
        Public Shadows Function Expand() As CustomerActivityDocuments

            _logger.Debug(BusinessContext, "Executing Expand()")

            Return DirectCast(MyBase.Expand(), CustomerActivityDocuments)

        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerActivityDocuments

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            Return DirectCast(MyBase.Expand(newFilter), CustomerActivityDocuments)

        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged, so its meaning is whatever the base Expand
        ''' gives it.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerActivityDocuments

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return DirectCast(MyBase.Expand(newFilter, append), CustomerActivityDocuments)

        End Function

#End Region

#Region "Fill"

        ''' <summary>
        ''' Loads the record with one document id. For id 42, the Filter is cleared, holds only
        ''' CustomerActivityDocumentId = "42", and then the parameterless Fill runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerActivityDocumentId As Long)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerActivityDocumentId As Long)")

            ' Resetting first discards any criteria left from earlier calls, so the load is not
            ' narrowed by stale conditions.
            Filter.Reset()

            Filter.Add("CustomerActivityDocumentId", CStr(CustomerActivityDocumentId))

            Call Me.Fill()

        End Sub

#End Region

#Region "Add"

        ''' <summary>
        ''' Appends straight to the underlying List(Of BusinessObject) rather than through
        ''' MyBase.Add. The returned index is Count - 1 after the append, so the first item added to
        ''' an empty collection returns 0.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As CustomerActivityDocument) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerActivityDocument)")

            DirectCast(Me, List(Of BusinessObject)).Add(DirectCast(Item, BusinessObject))

            Return DirectCast(Me, List(Of BusinessObject)).Count - 1

        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then casts it to the typed document for the
        ''' caller.
        ''' </summary>
        Public Overridable Shadows Function Add() As CustomerActivityDocument

            _logger.Debug(BusinessContext, "Executing Add()")

            Return CType(MyBase.Add(), CustomerActivityDocument)

        End Function

#End Region

#Region "Remove"

        ''' <summary>
        ''' Delegates to the base Remove after upcasting, so any removal rules live in the base
        ''' class.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerActivityDocument)

            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerActivityDocument)")

            MyBase.Remove(DirectCast(Item, BusinessObject))

        End Sub

#End Region

#Region "Schema"

        ''' <summary>
        ''' Builds the column schema for the CUS_ACTIVITY_DOC table and registers it in Schemas. The
        ''' optional arguments override the schema name and the item caption. Empty or null
        ''' arguments fall back to _List.FullName and a fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim s As Schema = New Schema()

            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Customer Activity Document"
            End If

            s.TableName = "CUS_ACTIVITY_DOC"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            'Standard attributes
            Dim iCustomerActivityDocumentId As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' The single key column. It is auto-numbered by the data store rather than generated
            ' upfront, and it is read-only on update, so an existing row keeps its id.
            With iCustomerActivityDocumentId
                .Name = "CustomerActivityDocumentId"
                .ColumnName = "CUS_ACTIVITY_DOC_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Activity Document Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' Ids range from 0 to 999999999999, the largest 12-digit value.
                .MaxValue = 999999999999
            End With
            s.Add(iCustomerActivityDocumentId)

            Dim iCustomerActivityId As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' Required id of the parent activity. Unlike the key, it has no auto-numbering and no
            ' key position.
            With iCustomerActivityId
                .Name = "CustomerActivityId"
                .ColumnName = "CUS_ACTIVITY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Activity Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(iCustomerActivityId)

            Dim iDocumentDescription As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Required description text of up to 255 characters. MinLength 0 means the length
            ' check alone does not reject an empty string.
            With iDocumentDescription
                .Name = "DocumentDescription"
                .ColumnName = "DOC_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Document Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            s.Add(iDocumentDescription)

            Dim iDocumentUploadPath As StringValuePropertyInfo = New StringValuePropertyInfo()
            With iDocumentUploadPath
                .Name = "DocumentUploadPath"
                .ColumnName = "DOC_UPLOAD_PATH"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Document Upload Path"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            s.Add(iDocumentUploadPath)

            Dim iDocumentUploadDate As DateValuePropertyInfo = New DateValuePropertyInfo()
            ' Upload date is optional, with no default value, unlike AddedOn.
            With iDocumentUploadDate
                .Name = "DocumentUploadDate"
                .ColumnName = "DOC_UPLOAD_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Document Upload Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(iDocumentUploadDate)

            Dim iComments As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' Optional free text, capped at 255 characters like the description and path.
            With iComments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            s.Add(iComments)

            Dim iAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            ' AddedBy and AddedOn are required audit columns. ChangedBy and ChangedOn below are
            ' optional.
            With iAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            s.Add(iAddedBy)

            Dim iAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With iAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' App.ServerDateTime is read once here, while the schema is being built, and that
                ' value becomes the default.
                .DefaultValue = App.ServerDateTime
            End With
            s.Add(iAddedOn)

            Dim iChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With iChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            s.Add(iChangedBy)

            Dim iChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With iChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            s.Add(iChangedOn)


            Dim iConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo()
            ' Required concurrency column, starting at 0 by default, with the same 0 to
            ' 999999999999 range as the ids.
            With iConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            s.Add(iConcurrencyId)

            'Other attributes

            Dim iIsFileUploadRequired As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
            ' The only property here with no ColumnName, so it is not mapped to a table column in
            ' this schema. It defaults to False.
            With iIsFileUploadRequired
                .Name = "IsFileUploadRequired"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Is File Upload Required"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(iIsFileUploadRequired)

            ' The schema takes effect only once it is added to Schemas. Every property must be
            ' added to s before this line.
            Me.Schemas.Add(s)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

#End Region

#Region "Property Descriptors"

        ''' <summary>
        ''' Shared lookup of property descriptors for the item type. It first resolves the
        ''' implementation type for CustomerActivityDocument.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim iClassType As Type = App.GetAPITypeForInterface(GetType(CustomerActivityDocument))
            ' FlattenHierarchy with Static lets the search also find a public static
            ' PropertyDescriptors method inherited from a base class.
            Dim iMethod As MethodInfo = iClassType.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.Public Or BindingFlags.Static)
            If iMethod IsNot Nothing Then
                ' The method is invoked with no target and no arguments, so it must be static and
                ' take no parameters. The Object it returns converts implicitly to
                ' PropertyDescriptorCollection under Option Strict Off.
                Return iMethod.Invoke(Nothing, Nothing)
            Else
                ' Without such a method, the standard TypeDescriptor reflection over the resolved
                ' type supplies the descriptors.
                Return System.ComponentModel.TypeDescriptor.GetProperties(iClassType)
            End If

        End Function

#End Region     'Property Descriptors

    End Class

End Namespace

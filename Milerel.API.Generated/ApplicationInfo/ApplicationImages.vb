' Holds ApplicationImage business objects on top of BusinessObjectCollection, mapped to the
' APP_IMAGE table. InitializeClass records the list and item types and resolves their API
' implementation types through [Global].App. InitializeSchema then uses the recorded list type to
' name the schema and describes four columns. Fill(ImageId) narrows the filter to one key before
' the base loads data, and Find and FindAll run a caller's predicate over the expanded contents.
' The remaining members retype base results as ApplicationImage or ApplicationImages and log each
' call.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract

Namespace ApplicationInfo

    ''' <summary>
    ''' Marked serializable and list-bindable, so the deserialization constructor below must stay
    ''' for the base restore path.
    ''' </summary>
    <Serializable(), _
    DescriptionAttribute("ApplicationImages"), _
    Bindable(True), _
    ComponentModel.ListBindable(True) _
    > _
    Public Class ApplicationImages
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by all instances and is used for both entry tracing and
        ''' business-context tracing.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        Public Sub New()
            MyBase.New()
        End Sub

#Region "add business object initialize constructor"

        ''' <summary>
        ''' Passes the user, organization and organization-unit identifiers straight to the base
        ''' without checking them.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Lets a parent business object own the collection under a given name; InitializeClass
        ''' keeps that name instead of replacing it.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub


#End Region

        ''' <summary>
        ''' The base class restores all state from the serialization info; this class adds no fields
        ''' of its own to serialize.
        ''' </summary>
        Public Sub New(ByVal info As  _
            System.Runtime.Serialization.SerializationInfo, ByVal context As  _
            System.Runtime.Serialization.StreamingContext)
            ' Implementation of the deserialization constructor.
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name set earlier, for example by the parent
            ' constructor, is kept.
            If (Me.Name.Length = 0) Then Me.Name = "ApplicationImages"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo ' DO NOT CHANGE!!!!
            ' _List must be set before InitializeSchema runs, because the schema name falls back
            ' to _List.FullName.
            _List = GetType(ApplicationImages)
            ' The list type may be an interface, so the concrete API type is looked up rather than
            ' assumed; the item type is resolved the same way below.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationImage)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationImage
            Get
                ' An out-of-range index returns Nothing instead of throwing: with Count 3, indexes
                ' 3 and -1 both give Nothing and index 2 gives the last item.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return MyBase.Item(nIndex)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        Public Function Find(ByVal Match As Predicate(Of ApplicationImage)) As ApplicationImage
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationImage))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            With Me.Expand
                ' Each element is cast with DirectCast, so a non-ApplicationImage element raises
                ' InvalidCastException; FirstOrDefault returns Nothing when no element matches.
                Return .Select(Function(obj As BusinessObject) DirectCast(obj, ApplicationImage)).Where(Function(obj As ApplicationImage) Match.Invoke(obj)).FirstOrDefault
            End With
        End Function

        Public Function FindAll(ByVal Match As Predicate(Of ApplicationImage)) As List(Of ApplicationImage)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationImage))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            With Me.Expand
                ' Always returns a new List, which is empty rather than Nothing when nothing
                ' matches.
                Return .Select(Function(obj As BusinessObject) DirectCast(obj, ApplicationImage)).Where(Function(obj As ApplicationImage) Match.Invoke(obj)).ToList
            End With
        End Function

        ''' <summary>
        ''' These Expand overloads only retype the base result as ApplicationImages, so callers
        ''' avoid casting.
        ''' </summary>
        Public Function Expand() As ApplicationImages
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand
        End Function

        Public Function Expand(ByVal newFilter As Filter) As ApplicationImages
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationImages
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function


        Public Overridable Overloads Sub Fill(ByVal ImageId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ImageId As Long)")
            ' Resetting first drops any earlier conditions, so the load depends only on the key;
            ' ImageId 42 becomes the filter value "42".
            Me.Filter.Reset()
            Me.Filter.Add("ImageId", CStr(ImageId))
            ' The base Fill then loads using the filter prepared above.
            Fill()
        End Sub

        Public Overridable Shadows Function Add(ByVal Item As ApplicationInfo.ApplicationImage) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationImage)")
            MyBase.Add(Item)
            ' Count - 1 is returned as the new item's index, which holds when the base appends at
            ' the end: adding to a two-item collection returns 2.
            Return Me.Count - 1
        End Function

        Public Overridable Shadows Function Add() As ApplicationInfo.ApplicationImage
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates the new item, and it is returned typed as ApplicationImage.
            Return MyBase.Add()
        End Function

        Public Overridable Sub Remove(ByVal Item As ApplicationInfo.ApplicationImage)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationImage)")
            MyBase.Remove(Item)
        End Sub

        ' DO NOT CHANGE or make any code modifications to this method - it is machine generated and will be regenerated to keep
        ' in sync with the schema file for this type
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As New Milerel.API.Core.Schema
            ' A non-empty argument wins; otherwise the name of the list type set in
            ' InitializeClass is used.
            If (Not String.IsNullOrEmpty(strFullName)) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Application Image"
            End If
            oSchema.TableName = "APP_IMAGE"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' Create the Property Info objects and add them to the schema
            Dim pi As Milerel.API.Core.PropertyInfo = Nothing
            ' Each column is built on the shared pi variable and added to the schema before pi is
            ' replaced by the next property.
            pi = New StringValuePropertyInfo
            With DirectCast(pi, StringValuePropertyInfo)
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            oSchema.Add(pi)

            pi = New DateValuePropertyInfo
            With DirectCast(pi, DateValuePropertyInfo)
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(pi)

            pi = New StringValuePropertyInfo
            With DirectCast(pi, StringValuePropertyInfo)
                .Name = "BitmapImage"
                .ColumnName = "BITMAP_IMAGE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bitmap Image"
                .IsValueType = True
                ' The image is stored as a string value that is required and limited to 300000
                ' characters.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "image"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 300000
            End With
            oSchema.Add(pi)

            pi = New LongValuePropertyInfo
            With DirectCast(pi, LongValuePropertyInfo)
                .Name = "ImageId"
                .ColumnName = "IMAGE_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Image ID"
                ' The key is assigned by the database rather than in advance, and it cannot be
                ' changed once the record exists.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' KeyPosition 1 makes ImageId the first, and only, key column, which is what
                ' Fill(ImageId) filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The allowed range is 0 through 999999999999, twelve digits.
                .MaxValue = 999999999999
            End With
            oSchema.Add(pi)

            ' Registering the finished schema lets the base class map properties to the APP_IMAGE
            ' columns.
            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Overloads Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            ' Descriptors come from the implementation type for ApplicationImage, not from the
            ' interface itself.
            Dim internalType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationImage))
            ' FlattenHierarchy lets an inherited public static PropertyDescriptors method on a
            ' base class be found.
            Dim mi As Reflection.MethodInfo = internalType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If (mi Is Nothing) Then
                ' With no such method, the standard component model reflects the properties of the
                ' type.
                Return TypeDescriptor.GetProperties(internalType)
            Else
                ' The method is called as a static method with no arguments, and its result is
                ' cast to a descriptor collection.
                Return DirectCast(mi.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace

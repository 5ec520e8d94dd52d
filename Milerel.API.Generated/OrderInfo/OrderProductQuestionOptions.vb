' Keeps a typed collection of order product question option records on top of a general
' business-object collection. It narrows the base members to the option item type and describes
' the backing table and its columns as a schema. InitializeClass records the list and item
' interface types and resolves their concrete API types at run time. InitializeSchema falls back
' to _List for the schema name, so it needs InitializeClass to have set that field first. Find and
' FindAll search the result of Expand() rather than the items already held. Fill(Long) narrows the
' filter to one key value and then reloads.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace OrderInfo
    <Serializable(), Description("OrderProductQuestionOptions"), Bindable(True), ListBindable(True)>
    Public Class OrderProductQuestionOptions
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared across every instance of this collection, so all of them log under the same class
        ''' logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Adds no setup of its own; any initialization is left to the base collection.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers to the base collection
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        ''' <summary>
        ''' Creates a named collection tied to a parent business object; the name passed here is
        ''' kept by InitializeClass unless it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' Standard serialization constructor signature for a Serializable type; restoring state is
        ''' left entirely to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the default name, the namespace and the list and item types the base collection
        ''' works with.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a name already given to the collection is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "OrderProductQuestionOptions"
            End If

            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold the
            ' concrete types resolved from them, so callers depend on the interfaces and the
            ' implementation is chosen at run time.
            _List = GetType(OrderProductQuestionOptions)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderProductQuestionOption)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Typed indexer that shadows the base one, so it applies only through a reference typed as
        ''' this class. An index outside 0 to Count - 1 returns Nothing instead of throwing; with
        ''' Count = 3, both index 3 and index -1 give Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderProductQuestionOption
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), OrderProductQuestionOption)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first option the predicate accepts, or Nothing when none does. A null
        ''' predicate throws ArgumentNullException before any search. Each object from Expand() is
        ''' cast to the item type, and the query stops at the first match.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of OrderProductQuestionOption)) As OrderProductQuestionOption
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderProductQuestionOption))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Return (From obj In Me.Expand() Select opt = CType(obj, OrderProductQuestionOption) Where Match(opt)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Same search as Find, but every match is collected into a new list in the order Expand()
        ''' yields them. When nothing matches, the list is empty, not Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderProductQuestionOption)) As List(Of OrderProductQuestionOption)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderProductQuestionOption))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Return (From obj In Me.Expand() Select opt = CType(obj, OrderProductQuestionOption) Where Match(opt)).ToList
        End Function

        ''' <summary>
        ''' Each Expand overload calls the matching base overload and casts the result back to this
        ''' collection type. The cast throws InvalidCastException if the base returns any other
        ''' type.
        ''' </summary>
        Public Shadows Function Expand() As OrderProductQuestionOptions
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderProductQuestionOptions)
        End Function

        ''' <summary>
        ''' Expands using the given filter rather than the collection's current one.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderProductQuestionOptions
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderProductQuestionOptions)
        End Function

        ''' <summary>
        ''' The append flag is passed through to the base as is.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderProductQuestionOptions
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderProductQuestionOptions)
        End Function

        ''' <summary>
        ''' Loads by primary key. Reset clears earlier conditions, so the load is limited to this
        ''' single key; for 42 the filter holds OrderProductQuestionOptionId = "42" before Fill()
        ''' runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderProductQuestionOptionId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderProductQuestionOptionId As Long)")
            Me.Filter.Reset()
            Me.Filter.Add("OrderProductQuestionOptionId", CStr(OrderProductQuestionOptionId))
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the add, which is the new item's position only when the base
        ''' appends at the end; with 2 items before the call, Count becomes 3 and 2 is returned.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As OrderProductQuestionOption) As Integer
            _logger.Debug(Me.BusinessContext, "Execu" & _
                    "int Add(ByVal Item As OrderInfo.OrderProductQuestionOption)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and adds the new item; it is cast back to the option type for the
        ''' caller.
        ''' </summary>
        Public Overridable Shadows Function Add() As OrderProductQuestionOption
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderProductQuestionOption)
        End Function

        ''' <summary>
        ''' Removal is delegated to the base with no checks of its own.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As OrderProductQuestionOption)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderProductQuestionOption)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the single schema for this collection, mapping each property to a column of the
        ''' option table, and registers it with the base. An empty or Nothing strFullName falls back
        ''' to the list type's full name, and an empty strItemCaption falls back to a fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim schemaOrderProductQuestionOption As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                schemaOrderProductQuestionOption.Name = strFullName
            Else : schemaOrderProductQuestionOption.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schemaOrderProductQuestionOption.ItemCaption = strItemCaption
            Else : schemaOrderProductQuestionOption.ItemCaption = "Order Product Question Option"
            End If
            ' All column mappings below belong to this table.
            schemaOrderProductQuestionOption.TableName = "ORD_PRODUCT_QUESTION_OPTION"
            schemaOrderProductQuestionOption.UsePrimarySearchGroup = True
            schemaOrderProductQuestionOption.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Each property info below pairs a property name with a column and sets its .NET type,
            ' caption, type reference and bounds: MinLength and MaxLength for strings, MinValue
            ' and MaxValue for numbers.
            Dim strAddedBy As New StringValuePropertyInfo
            strAddedBy.Name = "AddedBy"
            strAddedBy.ColumnName = "ADDOPER"
            strAddedBy.Type = GetType(System.String)
            strAddedBy.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            strAddedBy.Caption = "Added By"
            strAddedBy.IsValueType = True
            ' AddedBy is required, while the matching ChangedBy entry further down is not.
            strAddedBy.IsRequired = True
            strAddedBy.IsNumberGeneratedUpfront = False
            strAddedBy.Unicode = False
            strAddedBy.TypeRef = "USER_ID"
            strAddedBy.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            strAddedBy.MinLength = 0
            strAddedBy.MaxLength = 20
            schemaOrderProductQuestionOption.Add(strAddedBy)

            Dim dtmAddedOn As New DateValuePropertyInfo
            dtmAddedOn.Name = "AddedOn"
            dtmAddedOn.ColumnName = "ADDDATE"
            dtmAddedOn.Type = GetType(System.DateTime)
            dtmAddedOn.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            dtmAddedOn.Caption = "Added On"
            dtmAddedOn.IsValueType = True
            dtmAddedOn.IsRequired = True
            dtmAddedOn.IsNumberGeneratedUpfront = False
            dtmAddedOn.Unicode = False
            dtmAddedOn.TypeRef = "datetime"
            dtmAddedOn.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' Evaluated once, when this schema is built, so the default is that day's date with a
            ' zero time part.
            dtmAddedOn.DefaultValue = System.DateTime.Today.Date
            schemaOrderProductQuestionOption.Add(dtmAddedOn)

            Dim lonAllowedTextLength As New LongValuePropertyInfo
            lonAllowedTextLength.Name = "AllowedTextLength"
            lonAllowedTextLength.ColumnName = "ALLOWED_TEXT_LENGTH"
            lonAllowedTextLength.Type = GetType(System.Int64)
            lonAllowedTextLength.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            lonAllowedTextLength.Caption = "Allowed Text Length"
            lonAllowedTextLength.IsValueType = True
            lonAllowedTextLength.IsRequired = True
            lonAllowedTextLength.IsNumberGeneratedUpfront = False
            lonAllowedTextLength.Unicode = False
            lonAllowedTextLength.TypeRef = "numeric"
            lonAllowedTextLength.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            lonAllowedTextLength.MinValue = 0
            ' Twelve nines exceeds the Integer range, so the literal is typed as Long and fits the
            ' Int64 column type.
            lonAllowedTextLength.MaxValue = 999999999999
            schemaOrderProductQuestionOption.Add(lonAllowedTextLength)

            ' Unlike AddedBy, this user column sets no IsRequired flag.
            Dim strChangedBy As New StringValuePropertyInfo
            strChangedBy.Name = "ChangedBy"
            strChangedBy.ColumnName = "MODOPER"
            strChangedBy.Type = GetType(System.String)
            strChangedBy.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            strChangedBy.Caption = "Changed By"
            strChangedBy.IsValueType = True
            strChangedBy.IsNumberGeneratedUpfront = False
            strChangedBy.Unicode = False
            strChangedBy.TypeRef = "USER_ID"
            strChangedBy.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            strChangedBy.MinLength = 0
            strChangedBy.MaxLength = 20
            schemaOrderProductQuestionOption.Add(strChangedBy)

            ' No IsRequired flag and no default value are set for the change date.
            Dim dtmChangedOn As New DateValuePropertyInfo
            dtmChangedOn.Name = "ChangedOn"
            dtmChangedOn.ColumnName = "MODDATE"
            dtmChangedOn.Type = GetType(System.DateTime)
            dtmChangedOn.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            dtmChangedOn.Caption = "Changed On"
            dtmChangedOn.IsValueType = True
            dtmChangedOn.IsNumberGeneratedUpfront = False
            dtmChangedOn.Unicode = False
            dtmChangedOn.TypeRef = "datetime"
            dtmChangedOn.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            schemaOrderProductQuestionOption.Add(dtmChangedOn)

            ' The default is 0, and unlike the other numeric columns the range also allows
            ' negative values down to -999999999999.
            Dim lonConcurrencyId As New LongValuePropertyInfo
            lonConcurrencyId.Name = "ConcurrencyId"
            lonConcurrencyId.ColumnName = "CONCURRENCY_ID"
            lonConcurrencyId.Type = GetType(System.Int64)
            lonConcurrencyId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            lonConcurrencyId.Caption = "Concurrency Id"
            lonConcurrencyId.IsValueType = True
            lonConcurrencyId.IsRequired = True
            lonConcurrencyId.IsNumberGeneratedUpfront = False
            lonConcurrencyId.Unicode = False
            lonConcurrencyId.TypeRef = "CONCURRENCY_ID"
            lonConcurrencyId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            lonConcurrencyId.DefaultValue = 0
            lonConcurrencyId.MinValue = -999999999999
            lonConcurrencyId.MaxValue = 999999999999
            schemaOrderProductQuestionOption.Add(lonConcurrencyId)

            ' A Boolean flag that defaults to False; it is not marked required.
            Dim blnDefaultFlag As New BooleanValuePropertyInfo
            blnDefaultFlag.Name = "DefaultFlag"
            blnDefaultFlag.ColumnName = "DEFAULT_FLAG"
            blnDefaultFlag.Type = GetType(System.Boolean)
            blnDefaultFlag.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            blnDefaultFlag.Caption = "Default"
            blnDefaultFlag.IsValueType = True
            blnDefaultFlag.IsNumberGeneratedUpfront = False
            blnDefaultFlag.Unicode = False
            blnDefaultFlag.TypeRef = "YES_NO"
            blnDefaultFlag.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            blnDefaultFlag.DefaultValue = False
            schemaOrderProductQuestionOption.Add(blnDefaultFlag)

            ' Holds the related question's identifier as a plain value; it is not marked required
            ' and has no key position.
            Dim lonOrderProductQuestionId As New LongValuePropertyInfo
            lonOrderProductQuestionId.Name = "OrderProductQuestionId"
            lonOrderProductQuestionId.ColumnName = "ORD_PRODUCT_QUESTION_ID"
            lonOrderProductQuestionId.Type = GetType(System.Int64)
            lonOrderProductQuestionId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            lonOrderProductQuestionId.Caption = "Order Product Question Id"
            lonOrderProductQuestionId.IsValueType = True
            lonOrderProductQuestionId.IsNumberGeneratedUpfront = False
            lonOrderProductQuestionId.Unicode = False
            lonOrderProductQuestionId.TypeRef = "BIGINT"
            lonOrderProductQuestionId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            lonOrderProductQuestionId.MinValue = 0
            lonOrderProductQuestionId.MaxValue = 999999999999
            schemaOrderProductQuestionOption.Add(lonOrderProductQuestionId)

            ' The only column given a key position, and the column Fill(Long) filters on. It is
            ' both auto-numbered and generated upfront, unlike every other column here.
            Dim lonOrderProductQuestionOptionId As New LongValuePropertyInfo
            lonOrderProductQuestionOptionId.Name = "OrderProductQuestionOptionId"
            lonOrderProductQuestionOptionId.ColumnName = "ORD_PRODUCT_QUESTION_OPTION_ID"
            lonOrderProductQuestionOptionId.Type = GetType(System.Int64)
            lonOrderProductQuestionOptionId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            lonOrderProductQuestionOptionId.Caption = "Order Product Question Option Id"
            lonOrderProductQuestionOptionId.IsAutoNumbered = True
            lonOrderProductQuestionOptionId.IsValueType = True
            lonOrderProductQuestionOptionId.IsRequired = True
            lonOrderProductQuestionOptionId.KeyPosition = 1
            lonOrderProductQuestionOptionId.IsNumberGeneratedUpfront = True
            lonOrderProductQuestionOptionId.Unicode = False
            lonOrderProductQuestionOptionId.TypeRef = "BIGINT"
            lonOrderProductQuestionOptionId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            lonOrderProductQuestionOptionId.MinValue = 0
            lonOrderProductQuestionOptionId.MaxValue = 999999999999
            schemaOrderProductQuestionOption.Add(lonOrderProductQuestionOptionId)

            ' Optional text limited to 50 characters, with no Unicode storage.
            Dim strPrefixText As New StringValuePropertyInfo
            strPrefixText.Name = "PrefixText"
            strPrefixText.ColumnName = "PREFIX_TEXT"
            strPrefixText.Type = GetType(System.String)
            strPrefixText.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            strPrefixText.Caption = "Prefix Text"
            strPrefixText.IsValueType = True
            strPrefixText.IsNumberGeneratedUpfront = False
            strPrefixText.Unicode = False
            strPrefixText.TypeRef = "varchar"
            strPrefixText.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            strPrefixText.MinLength = 0
            strPrefixText.MaxLength = 50
            schemaOrderProductQuestionOption.Add(strPrefixText)

            ' Optional text limited to 80 characters.
            Dim strResponseValue As New StringValuePropertyInfo
            strResponseValue.Name = "ResponseValue"
            strResponseValue.ColumnName = "RESPONSE_VALUE"
            strResponseValue.Type = GetType(System.String)
            strResponseValue.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            strResponseValue.Caption = "Response Value"
            strResponseValue.IsValueType = True
            strResponseValue.IsNumberGeneratedUpfront = False
            strResponseValue.Unicode = False
            strResponseValue.TypeRef = "varchar"
            strResponseValue.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            strResponseValue.MinLength = 0
            strResponseValue.MaxLength = 80
            schemaOrderProductQuestionOption.Add(strResponseValue)

            ' The only Int32 column; it is required and kept between 0 and 99999.
            Dim intSortOrder As New IntegerValuePropertyInfo
            intSortOrder.Name = "SortOrder"
            intSortOrder.ColumnName = "SORT_ORDER"
            intSortOrder.Type = GetType(System.Int32)
            intSortOrder.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            intSortOrder.Caption = "Sort Order"
            intSortOrder.IsValueType = True
            intSortOrder.IsRequired = True
            intSortOrder.IsNumberGeneratedUpfront = False
            intSortOrder.Unicode = False
            intSortOrder.TypeRef = "SORT_ORDER"
            intSortOrder.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            intSortOrder.MinValue = 0
            intSortOrder.MaxValue = 99999
            schemaOrderProductQuestionOption.Add(intSortOrder)

            ' Registers the finished schema with the base so the collection can use it.
            MyBase.Schemas.Add(schemaOrderProductQuestionOption)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Gives binding metadata for the concrete item type without needing an instance. It looks
        ''' for a public static PropertyDescriptors method, including one inherited from a base
        ''' class. If one is found, it is invoked with no arguments and its result is cast directly.
        ''' Otherwise the descriptors come from TypeDescriptor.GetProperties on that type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objType As Type = App.GetAPITypeForInterface(GetType(OrderProductQuestionOption))
            Dim method As Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            ' The fallback reads the concrete type's public properties through the component
            ' model.
            If method Is Nothing Then
                Return TypeDescriptor.GetProperties(objType)
            Else
                Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace

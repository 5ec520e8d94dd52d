' Provides a typed, serializable collection of order exhibition booth contact items on top of
' BusinessObjectCollection. InitializeClass records which list and item types the collection works
' with, and InitializeSchema builds a schema that maps each item property to a column of
' ORDER_XBT_BOOTH_CONTACT. Find and FindAll test the caller's predicate against the collection
' returned by Expand, not against this instance. Fill by ID resets the filter to a single key
' condition before loading, and the shared PropertyDescriptors helper reaches the item type's
' descriptors through reflection without needing an instance.
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

    <Serializable()>
    <Description("OrderExhibitionBoothContacts")>
    <Bindable(True)>
    <ComponentModel.ListBindable(True)>
    Public Class OrderExhibitionBoothContacts
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this collection, because the field is Shared
        ''' and is created once for the class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub


        ''' <summary>
        ''' Deserialization constructor that goes with the Serializable attribute; it hands the
        ''' stored state straight to the base collection.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the class-level metadata that later members depend on; InitializeSchema reads
        ''' _List, so this must have run before the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only supplies the default name when none was given, so a name passed to the
            ' Name/ParentObject constructor is kept.
            If Me.Name.Length = 0 Then Me.Name = "OrderExhibitionBoothContacts"
            Me.MilerelNamespace = 19
            Me._List = GetType(Global.Milerel.API.Generated.OrderInfo.OrderExhibitionBoothContacts)
            ' The interface types stored in _List and _Item are each resolved to a concrete API
            ' type through the application, and these resolved types are kept next to them.
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(Global.Milerel.API.Generated.OrderInfo.OrderExhibitionBoothContact)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As OrderExhibitionBoothContact
            Get
                ' Out-of-range indexes return Nothing instead of throwing; with Count = 3, index 3
                ' or -1 gives Nothing and index 2 gives the last item, so callers must check the
                ' result for Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    ' The base item is cast to the typed contact, so a non-contact element stored
                    ' in the base list would raise an InvalidCastException here.
                    Return CType(MyBase.Item(nIndex), OrderExhibitionBoothContact)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Returns the first expanded item for which Match is True, or Nothing when no item matches
        ''' or the expansion is empty.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of OrderExhibitionBoothContact)) As OrderExhibitionBoothContact
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderExhibitionBoothContact))")
            ' A null predicate is rejected up front; otherwise the query would fail later while
            ' calling Match(obj).
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim Expanded As OrderExhibitionBoothContacts
            ' The predicate runs over the collection that Expand returns, so the result depends on
            ' what Expand supplies rather than only on the items already held here.
            Expanded = Me.Expand
            Return (From obj As OrderExhibitionBoothContact In Expanded
                    Where Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Same search as Find, but it gathers every match into a new List; no match gives an empty
        ''' list rather than Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderExhibitionBoothContact)) As List(Of OrderExhibitionBoothContact)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderExhibitionBoothContact))")
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim Expanded As OrderExhibitionBoothContacts
            Expanded = Me.Expand
            Return (From obj As OrderExhibitionBoothContact In Expanded
                    Where Match(obj)).ToList
        End Function

        ''' <summary>
        ''' The three Expand overloads only narrow the base result to this collection type; each
        ''' cast assumes the base returns an OrderExhibitionBoothContacts.
        ''' </summary>
        Public Overloads Function Expand() As OrderExhibitionBoothContacts
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderExhibitionBoothContacts)
        End Function
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As OrderExhibitionBoothContacts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderExhibitionBoothContacts)
        End Function
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As OrderExhibitionBoothContacts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderExhibitionBoothContacts)
        End Function

        ''' <summary>
        ''' Loads the single contact with the given key: resetting the filter first drops any
        ''' earlier conditions, so for ID 42 the filter holds only OrderExhibitionBoothContactId =
        ''' "42" when the parameterless Fill runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderExhibitionBoothContactId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderExhibitionBoothContactId As Long)")
            Me.Filter.Reset()
            Me.Filter.Add("OrderExhibitionBoothContactId", CStr(OrderExhibitionBoothContactId))
            Me.Fill()
        End Sub

        ''' <summary>
        ''' The returned index is Count - 1 read after the base Add, so it names the last slot and
        ''' equals the new item's position only when the base appends at the end.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As OrderExhibitionBoothContact) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderExhibitionBoothContact)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Has the base create and attach a new item and returns it as the typed contact, so the
        ''' caller can set its fields directly.
        ''' </summary>
        Public Overridable Overloads Function Add() As OrderExhibitionBoothContact
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderExhibitionBoothContact)
        End Function
        Public Overridable Overloads Sub Remove(ByVal Item As OrderExhibitionBoothContact)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderExhibitionBoothContact)")
            MyBase.Remove(Item)
        End Sub
        ''' <summary>
        ''' Builds one schema and adds it to Schemas; empty or missing arguments fall back to the
        ''' list type's full name and the caption "Order Exhibition Booth Contact".
        ''' </summary>
        Protected Overrides Sub InitializeSchema( _
        Optional ByVal strFullName As String = "" _
        , Optional ByVal strItemCaption As String = "" _
        )
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' Depends on _List being set by InitializeClass; without it FullName would be read
                ' from Nothing.
                objSchema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Order Exhibition Booth Contact"
            End If
            objSchema.TableName = "ORDER_XBT_BOOTH_CONTACT"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = 0

            ' Each block below describes one item property: Name is the property, ColumnName the
            ' table column, and MaxLength, MinValue and MaxValue bound the accepted values.
            Dim piAddedBy As New StringValuePropertyInfo With _
            { _
                .Name = "AddedBy", _
                .ColumnName = "ADDOPER", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Added by", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = 1, _
                .MaxLength = 20 _
            }
            objSchema.Add(piAddedBy)
            ' The audit pair AddedBy/AddedOn and ChangedBy/ChangedOn is mapped like any other
            ' column; only AddedBy is marked required.
            Dim piAddedOn As New DateValuePropertyInfo With _
            { _
                .Name = "AddedOn", _
                .ColumnName = "ADDDATE", _
                .Type = GetType(System.DateTime), _
                .PropertyType = 0, _
                .Caption = "Added on", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = 1 _
            }
            objSchema.Add(piAddedOn)
            Dim piChangedBy As New StringValuePropertyInfo With _
            { _
                .Name = "ChangedBy", _
                .ColumnName = "MODOPER", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Modified by", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = 1, _
                .MaxLength = 20 _
            }
            objSchema.Add(piChangedBy)
            Dim piChangedOn As New DateValuePropertyInfo With _
            { _
                .Name = "ChangedOn", _
                .ColumnName = "MODDATE", _
                .Type = GetType(System.DateTime), _
                .PropertyType = 0, _
                .Caption = "Modified on", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = 1 _
            }
            objSchema.Add(piChangedOn)
            ' ConcurrencyId allows 0 through 999999999999 (twelve nines), the same range given to
            ' the key column below.
            Dim piConcurrencyId As New LongValuePropertyInfo With _
            { _
                .Name = "ConcurrencyId", _
                .ColumnName = "CONCURRENCY_ID", _
                .Type = GetType(System.Int64), _
                .PropertyType = 0, _
                .Caption = "Concurrency ID", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CONCURRENCY_ID", _
                .AccessModifier = 1, _
                .MinValue = 0, _
                .MaxValue = 999999999999 _
            }
            objSchema.Add(piConcurrencyId)
            ' ContactCode and ContactType share the CODE_CODE type reference and are both
            ' required, but only ContactCode sets a MaxLength (24).
            Dim piContactCode As New StringValuePropertyInfo With _
            { _
                .Name = "ContactCode", _
                .ColumnName = "CONTACT_CODE", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Relationship", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CODE_CODE", _
                .AccessModifier = 1, _
                .MaxLength = 24 _
            }
            objSchema.Add(piContactCode)
            Dim piContactEmail As New StringValuePropertyInfo With _
            { _
                .Name = "ContactEmail", _
                .ColumnName = "CONTACT_EMAIL", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Email", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "EMAIL_ADDRESS", _
                .AccessModifier = 1, _
                .MaxLength = 100 _
            }
            objSchema.Add(piContactEmail)
            Dim piContactFax As New StringValuePropertyInfo With _
            { _
                .Name = "ContactFax", _
                .ColumnName = "CONTACT_FAX", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Fax", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "varchar", _
                .AccessModifier = 1, _
                .MaxLength = 100 _
            }
            objSchema.Add(piContactFax)
            Dim piContactName As New StringValuePropertyInfo With _
            { _
                .Name = "ContactName", _
                .ColumnName = "CONTACT_NAME", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Contact", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "varchar", _
                .AccessModifier = 1, _
                .MaxLength = 80 _
            }
            objSchema.Add(piContactName)
            Dim piContactPhone As New StringValuePropertyInfo With _
            { _
                .Name = "ContactPhone", _
                .ColumnName = "CONTACT_PHONE", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Phone", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "varchar", _
                .AccessModifier = 1, _
                .MaxLength = 100 _
            }
            objSchema.Add(piContactPhone)
            Dim piContactType As New StringValuePropertyInfo With _
            { _
                .Name = "ContactType", _
                .ColumnName = "CONTACT_TYPE", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Contact Type", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CODE_CODE", _
                .AccessModifier = 1 _
            }
            objSchema.Add(piContactType)
            ' The length limit is not fixed here; it is read from the cached application parameter
            ' CUSTOMER_ID_LENGTH under "CUS" while the schema is built.
            Dim piMasterCustomerId As New StringValuePropertyInfo With _
            { _
                .Name = "MasterCustomerId", _
                .ColumnName = "MASTER_CUSTOMER_ID", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Master Customer Id", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CUSTOMER_ID", _
                .AccessModifier = 1, _
                .MaxLength = CInt(Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue) _
            }
            objSchema.Add(piMasterCustomerId)
            ' The primary key is the only column with KeyPosition 1 and IsAutoNumbered, and
            ' IsNumberGeneratedUpfront is False, so a new item is not given its number before
            ' saving.
            Dim piOrderExhibitionBoothContactId As New LongValuePropertyInfo With _
            { _
                .Name = "OrderExhibitionBoothContactId", _
                .ColumnName = "ORDER_XBT_BOOTH_CONTACT_ID", _
                .Type = GetType(System.Int64), _
                .PropertyType = 0, _
                .Caption = "Booth Contact ID", _
                .IsAutoNumbered = True, _
                .IsValueType = True, _
                .IsRequired = True, _
                .KeyPosition = 1, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "NUMERIC_ID", _
                .AccessModifier = 1, _
                .MinValue = 0, _
                .MaxValue = 999999999999 _
            }
            objSchema.Add(piOrderExhibitionBoothContactId)
            ' OrderLineNumber accepts -999 through 999, and together with OrderNumber (at most 10
            ' characters) it ties a contact to an order line.
            Dim piOrderLineNumber As New IntegerValuePropertyInfo With _
            { _
                .Name = "OrderLineNumber", _
                .ColumnName = "ORDER_LINE_NO", _
                .Type = GetType(System.Int32), _
                .PropertyType = 0, _
                .Caption = "Line", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "numeric", _
                .AccessModifier = 1, _
                .MinValue = -999, _
                .MaxValue = 999 _
            }
            objSchema.Add(piOrderLineNumber)
            Dim piOrderNumber As New StringValuePropertyInfo With _
            { _
                .Name = "OrderNumber", _
                .ColumnName = "ORDER_NO", _
                .Type = GetType(System.String), _
                .PropertyType = 0, _
                .Caption = "Order Number", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "ORDER_NO", _
                .AccessModifier = 1, _
                .MaxLength = 10 _
            }
            objSchema.Add(piOrderNumber)
            ' SubCustomerId is not required and defaults to 0 when no value is supplied.
            Dim piSubCustomerId As New IntegerValuePropertyInfo With _
            { _
                .Name = "SubCustomerId", _
                .ColumnName = "SUB_CUSTOMER_ID", _
                .Type = GetType(System.Int32), _
                .PropertyType = 0, _
                .Caption = "Sub Customer Id", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "SUB_SEQUENCE", _
                .AccessModifier = 1, _
                .DefaultValue = 0 _
            }
            objSchema.Add(piSubCustomerId)
            ' The schema is only stored once every property has been added, so Schemas never holds
            ' a partly built one from this method.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        'Helper Method to access PropertyDescriptors without creating instance
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            ' Resolves the concrete item type first, so the descriptors come from the
            ' implementation bound to the item interface and no collection instance is needed.
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderExhibitionBoothContact))
            ' Looks for a public static PropertyDescriptors method, including statics inherited
            ' from base types because of FlattenHierarchy.
            Dim theMethod As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
            ' When the item type has no such method, component-model reflection over that type
            ' supplies the descriptors instead.
            If theMethod Is Nothing Then
                Return TypeDescriptor.GetProperties(objType)
            Else
                ' The method is static, so it is invoked with no target and no arguments, and its
                ' result is cast to a PropertyDescriptorCollection.
                Return CType(theMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace

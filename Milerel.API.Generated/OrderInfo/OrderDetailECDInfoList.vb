' Holds a typed, bindable collection of OrderDetailECDInfo records on top of
' BusinessObjectCollection and describes how those records map onto the ORDER_DETAIL_ECD_INFO
' table. InitializeClass records the list and item types, and App.GetAPITypeForInterface resolves
' a concrete API type for each. InitializeSchema builds the column, key and relationship metadata,
' falling back to _List for the schema name. Fill turns an order number, line number and file id
' into filter criteria before loading. Find and FindAll walk the typed result of Expand(), and the
' Add, Remove and Expand wrappers cast base results back to this collection's types.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace OrderInfo
    <Serializable(), System.ComponentModel.Description("OrderDetailECDInfoList"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> 
    Public Class OrderDetailECDInfoList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, and all members use it only for debug tracing.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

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
        ''' The runtime needs this serialization constructor to rebuild the collection when
        ''' deserializing, because the class is marked Serializable.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the naming, namespace and type fields the base collection works from.
        ''' InitializeSchema falls back to _List.FullName for the schema name, so _List must already
        ''' be set when the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default is applied only when Name is empty, so a name passed through the (Name,
            ' ParentObject) constructor is kept.
            If Me.Name.Length = 0 Then Me.Name = "OrderDetailECDInfoList"

            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo

            ' _List and _Item hold the declared types, and _ListType and _ItemType hold the types
            ' that App.GetAPITypeForInterface resolves for them.
            _List = GetType(OrderDetailECDInfoList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderDetailECDInfo)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing. For example, with Count = 3,
        ''' the indexes 0 to 2 return items, while 3 or -1 return Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailECDInfo
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), OrderDetailECDInfo)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item, in Expand() order, that satisfies the predicate, or Nothing when
        ''' no item matches. A Nothing predicate raises ArgumentNullException before any item is
        ''' examined.
        ''' </summary>
        Public Function Find(ByVal Match As System.Predicate(Of OrderDetailECDInfo)) As OrderDetailECDInfo
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailECDInfo))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The loop runs over Expand() rather than over Me, so it sees whatever the base Expand
            ' returns, cast to this collection type.
            For Each item As OrderDetailECDInfo In Expand()
                If Match(item) Then
                    Return item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Collects every matching item, in Expand() order, into a new List. When nothing matches,
        ''' the list is empty rather than Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As System.Predicate(Of OrderDetailECDInfo)) As List(Of OrderDetailECDInfo)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailECDInfo))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim results As List(Of OrderDetailECDInfo) = New List(Of OrderDetailECDInfo)()
            For Each item As OrderDetailECDInfo In Expand()
                If Match(item) Then
                    results.Add(item)
                End If
            Next
            Return results
        End Function

        ''' <summary>
        ''' Shadows hides the base Expand so callers get an OrderDetailECDInfoList without casting.
        ''' CType raises InvalidCastException if the base returns an object of another type.
        ''' </summary>
        Public Shadows Function Expand() As OrderDetailECDInfoList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), OrderDetailECDInfoList)
        End Function

        ''' <summary>
        ''' Same as Expand(), but passes a filter to the base Expand before the result is cast.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As OrderDetailECDInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderDetailECDInfoList)
        End Function

        ''' <summary>
        ''' The append flag goes unchanged to the base Expand, and the result is cast the same way
        ''' as the other overloads.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailECDInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderDetailECDInfoList)
        End Function

        ''' <summary>
        ''' Loads the records for one composite key. Filter.Reset clears earlier criteria so they do
        ''' not combine with the new ones. The three values are added as strings, and then the
        ''' parameterless Fill runs. For example, Fill("A100", 2D, 55) sets OrderNumber = "A100",
        ''' OrderLineNumber = "2" and FileId = "55".
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal, ByVal FileId As Int64)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal,ByVal FileId As Long)")
            Filter.Reset()
            Filter.Add("OrderNumber", OrderNumber)
            ' CStr formats the Decimal with the current culture, so a value like 1.5D becomes
            ' "1.5" or "1,5" depending on that culture.
            Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
            Filter.Add("FileId", CStr(FileId))
            Fill()
        End Sub

        ''' <summary>
        ''' The returned index is Count - 1 after the base Add, which assumes the item was placed at
        ''' the end. With two items already present, the new Count is 3 and the method returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As OrderDetailECDInfo) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailECDInfo)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new element, and it is cast to OrderDetailECDInfo. A cast
        ''' failure raises InvalidCastException.
        ''' </summary>
        Public Overridable Shadows Function Add() As OrderDetailECDInfo
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), OrderDetailECDInfo)
        End Function

        ''' <summary>
        ''' Delegates to the base Remove and adds only a debug trace.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As OrderDetailECDInfo)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailECDInfo)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Initializes the schema table.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds one Schema and registers it in Schemas. Non-empty arguments override the
            ' schema name and item caption. Otherwise the name comes from _List.FullName and the
            ' caption is "Order Detail Ecd Info".
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As New Schema()
            If (Not String.IsNullOrEmpty(strFullName)) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Order Detail Ecd Info"
            End If
            ' Every column-mapped property below names a column of this table.
            ' UsePrimarySearchGroup and DatabaseObjectType are passed through to the framework as
            ' set.
            oSchema.TableName = "ORDER_DETAIL_ECD_INFO"
            oSchema.UsePrimarySearchGroup = True

            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' AddedBy is required and limited to 0 to 20 characters, with the USER_ID type
            ' reference.
            Dim objAddedBy As New StringValuePropertyInfo()
            With objAddedBy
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
            oSchema.Add(objAddedBy)
            Dim objAddedOn As New DateValuePropertyInfo()
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default is the server's current date with the time part removed. It is read
                ' once, when this schema is built, not each time a record is created.
                .DefaultValue = App.ServerDateTime.Date
            End With
            oSchema.Add(objAddedOn)
            ' ChangedBy has the same 20-character limit as AddedBy, but it is not marked required.
            Dim objChangedBy As New StringValuePropertyInfo()
            With objChangedBy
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
            oSchema.Add(objChangedBy)
            Dim objChangedOn As New DateValuePropertyInfo()
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(objChangedOn)
            ' ConcurrencyId is required, defaults to 0 and is bounded to twelve nines either way
            ' (±999999999999).
            Dim objConcurrencyId As New LongValuePropertyInfo()
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            oSchema.Add(objConcurrencyId)
            ' DownloadCount has the same twelve-digit range as ConcurrencyId, but it has no
            ' default and is not required.
            Dim objDownloadCount As New LongValuePropertyInfo()
            With objDownloadCount
                .Name = "DownloadCount"
                .ColumnName = "DOWNLOAD_COUNT"
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Download Count"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            oSchema.Add(objDownloadCount)
            Dim objDownloadUntilDate As New DateValuePropertyInfo()
            With objDownloadUntilDate
                .Name = "DownloadUntilDate"
                .ColumnName = "DOWNLOAD_UNTIL_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Download Until Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(objDownloadUntilDate)
            ' FileId is part 3 of the composite key, after OrderNumber (1) and OrderLineNumber
            ' (2). This is the same key that Fill filters on. Its range of eighteen nines fits
            ' within Int64.
            Dim objFileId As New LongValuePropertyInfo()
            With objFileId
                .Name = "FileId"
                .ColumnName = "FILE_ID"
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "File Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With
            oSchema.Add(objFileId)
            ' OrderLineNumber is key part 2 and stored as Decimal, but it only accepts values from
            ' -999 to 999.
            Dim objOrderLineNumber As New DecimalValuePropertyInfo()
            With objOrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999D
                .MaxValue = 999D
            End With
            oSchema.Add(objOrderLineNumber)
            ' OrderNumber is key part 1 and limited to 10 characters.
            Dim objOrderNumber As New StringValuePropertyInfo()
            With objOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            oSchema.Add(objOrderNumber)
            Dim objStatusDate As New DateValuePropertyInfo()
            With objStatusDate
                .Name = "StatusDate"
                .ColumnName = "STATUS_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Status Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(objStatusDate)
            ' Status is a code value rather than free text. Its valid codes come from
            ' AppCodeLookup, narrowed by the Subsystem "ECD" and Type "FILE_AVAILABILITY_STATUS"
            ' parameters.
            Dim objStatus As New CodePropertyInfo()
            With objStatus
                .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "Status"
                .ColumnName = "STATUS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ECD", False))
                .Parameters.Add(New CodeParameter("Type", "FILE_AVAILABILITY_STATUS", False))
            End With
            oSchema.Add(objStatus)
            ' This property and the next three set no ColumnName, so, unlike the properties above,
            ' this schema does not tie them to a table column.
            Dim objDownloadUntilDateString As New StringValuePropertyInfo()
            With objDownloadUntilDateString
                .Name = "DownloadUntilDateString"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Download Until Date String"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(objDownloadUntilDateString)
            Dim objFileName As New StringValuePropertyInfo()
            With objFileName
                .Name = "FileName"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "File Name"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(objFileName)
            ' NumberOfDownloadsPurchased is the only one of these unmapped properties with a
            ' default (0).
            Dim objNumberOfDownloadsPurchased As New LongValuePropertyInfo()
            With objNumberOfDownloadsPurchased
                .Name = "NumberOfDownloadsPurchased"
                .Type = GetType(Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Number of downloads purchased"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objNumberOfDownloadsPurchased)
            Dim objStatusDateString As New StringValuePropertyInfo()
            With objStatusDateString
                .Name = "StatusDateString"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Status Date String"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
            End With
            oSchema.Add(objStatusDateString)
            ' This links each record to DigitalContentDeliverySetupList entries by copying FileId
            ' onto the target's FileId. MinOccurs and MaxOccurs are both set to 0.
            Dim objDCDFileDetails As New ListPropertyInfo()
            With objDCDFileDetails
                .Name = "DCDFileDetails"
                .Type = GetType(DigitalContentDeliveryInfo.DigitalContentDeliverySetupList)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "DCD File Details"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(DigitalContentDeliveryInfo.DigitalContentDeliverySetupList)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("FileId", "FileId", True, ValuePropogationFlags.Copy))
            End With
            oSchema.Add(objDCDFileDetails)
            ' This links each record to OrderDetails through two pairs, OrderNumber and
            ' OrderLineNumber, matching key parts 1 and 2. Both values are copied, and MaxOccurs
            ' is set to 1.
            Dim objOrderDetail As New ListPropertyInfo()
            With objOrderDetail
                .Name = "OrderDetail"
                .Type = GetType(OrderInfo.OrderDetail)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Order Detail"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(OrderInfo.OrderDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                .Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber", True, ValuePropogationFlags.Copy))
            End With
            oSchema.Add(objOrderDetail)
            ' The schema becomes available through Schemas only after this Add, and only once
            ' every property and relationship has been attached.
            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the concrete item type, then searches it for a public static
        ''' PropertyDescriptors method, including inherited ones because of FlattenHierarchy. If the
        ''' method is found, it is invoked without an instance. Otherwise the descriptors come from
        ''' TypeDescriptor.GetProperties on that type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim interfaceType As System.Type = App.GetAPITypeForInterface(GetType(OrderDetailECDInfo))
            Dim method As System.Reflection.MethodInfo = interfaceType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.[Static] Or System.Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(interfaceType)
            End If

            Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function

    End Class

End Namespace

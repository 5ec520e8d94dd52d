' Holds the searchable collection of send-log records for digital content delivery, built on
' BusinessObjectCollection. InitializeClass records the list and item types and resolves the
' concrete type behind each one. InitializeSchema then describes the DCD_SEND_LOG table column by
' column, which gives the base class what it needs to map rows to typed items. Callers load data
' either through Fill, which sets a single SendLogId filter and runs the base search, or through
' the Expand overloads. Find and FindAll expand the collection before testing their predicate, and
' Add, Remove and the indexer wrap the base members and cast to the item type.
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.Logging
Imports System.ComponentModel
Imports TIMSS
Imports TIMSS.Enumerations

Imports System

Namespace DigitalContentDeliveryInfo
	''' <summary>
    ''' This represents the Search object for the <see cref="DigitalContentDeliverySendLog" /> object.
    ''' </summary>
	<Description("DigitalContentDeliverySendLogs")> _
    <Serializable()> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class DigitalContentDeliverySendLogs
			Inherits BusinessObjectCollection 

#Region "Class Level Declarations"	
	    ''' <summary>
	    ''' One logger is shared by every instance of this collection, and it only writes the entry
	    ''' and exit traces below.
	    ''' </summary>
	    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region		

#Region "Constructors"
		''' <summary>
        ''' Instantiates the Search object for the <see cref="DigitalContentDeliverySendLog" /> business object.
        ''' </summary>
		''' <remarks>Instantiate the object as is.</remarks>
     
		Public Sub New()
			' Passes straight to the base constructor; the name, the schema and the item types are
			' then set by the overridden InitializeClass and InitializeSchema.
			MyBase.New()
		End Sub

	    ''' <summary>
        ''' Instantiates the Search object for the <see cref="DigitalContentDeliverySendLog" /> business object.
        ''' </summary>
		''' <param name="UserId">Logged in user's ID.</param>
		''' <param name="OrgId">Logged in user's org ID.</param>
		''' <param name="OrgUnitId">Logged in user's org unit ID.</param>
		''' <remarks>Instantiate the business object with a set of security parameters.</remarks>
	
		Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
			' The three identifiers are handed to the base unchanged, so this class applies no
			' security rules of its own.
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
	    ''' <summary>
        ''' Instantiates the Search object for the <see cref="DigitalContentDeliverySendLog" /> business object.
        ''' </summary>
		''' <param name="Name">Name of the Search object for the <see cref="DigitalContentDeliverySendLog" /> business object.</param>
		''' <param name="ParentObject">Reference to the Parent of the object.</param>
		''' <remarks>Instantiate the business object with a name and reference to it's parent object (if any)</remarks>
     
		Public Sub New(Name As String, ParentObject As BusinessObject)
			' A name supplied here is kept by InitializeClass, which only fills in a default when
			' the name is empty.
			MyBase.New(Name, ParentObject)
		End Sub

        ''' <summary>
        ''' Deserialization constructor required by the Serializable attribute; the base class
        ''' restores the collection's state from info.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Overriden Base methods"    
		''' <summary>
        ''' Overriden to initialize the class.
        ''' </summary>
		Protected Overrides Sub InitializeClass()
			' Entry and exit are traced at debug level without the business context, unlike the
			' public methods further down.
			_logger.Debug("Entering InitializeClass()")
            ' A non-empty name, for example one passed to the (Name, ParentObject) constructor, is
            ' left as it is.
            If Name.Length = 0 Then
                Name = "DigitalContentDeliverySendLogs"
            End If
            MilerelNamespace = Enumerations.NamespaceEnum.DigitalContentDeliveryInfo
            ' _List and _Item hold the declared collection and item types. InitializeSchema later
            ' falls back to _List.FullName, so these must be set before the schema is built.
            _List = GetType(DigitalContentDeliverySendLogs)
            ' The concrete runtime type is looked up from the declared type, so _ListType and
            ' _ItemType can differ from _List and _Item.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(DigitalContentDeliverySendLog)
            _ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

#End Region
		
#Region "Add new or Search for business object methods"
	    ''' <summary>
        ''' Indexer 
        ''' </summary>
		''' <returns>Instance of the <see cref="DigitalContentDeliverySendLog" /> from the collection at the passed index.</returns>
		''' <param name="nIndex">Index of the object to be returned.</param>
		''' <remarks>Gets the specified <see cref="DigitalContentDeliverySendLog" /> object from the collection.</remarks>
   
		Public Default ReadOnly Property Item(nIndex As Integer) As DigitalContentDeliverySendLog
			Get
				' Any index outside 0 to Count-1 gives Nothing instead of an exception. With Count
				' = 2, indexes 0 and 1 return items, while 2 and -1 both return Nothing.
				If nIndex >= 0 And nIndex < Count Then
					' The base returns an untyped business object, and the cast makes it the typed
					' send-log item.
					Return CType(MyBase.Item(nIndex), DigitalContentDeliverySendLog)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
        ''' Find any <see cref="DigitalContentDeliverySendLogs" /> instance based on the matching criteria.
        ''' </summary>
		''' <param name="Match">Predicate to be executed against each <see cref="DigitalContentDeliverySendLog" /> object.</param>
		''' <returns>Instance of first <see cref="DigitalContentDeliverySendLog" /> item that matches the predicate.</returns>
	
		Public Function Find(Match As Predicate(Of DigitalContentDeliverySendLog)) As DigitalContentDeliverySendLog
			' Null is rejected before Expand runs, so a bad argument never triggers a load.
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DigitalContentDeliverySendLog))")
			If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
			End If
			' Expand is called first, so the collection's children are loaded before the predicate
			' runs, and this happens on every call. Items are tested in collection order, and the
			' first match is returned; if nothing matches, the result is Nothing.
			Return Expand().Select(Of DigitalContentDeliverySendLog)(Function(obj) CType(obj, DigitalContentDeliverySendLog)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
		End Function

	    ''' <summary>
        ''' Find any <see cref="DigitalContentDeliverySendLogs" /> instances based on the matching criteria.
        ''' </summary>
		''' <param name="Match">Predicate to be executed against each <see cref="DigitalContentDeliverySendLog" /> object.</param>
		''' <returns>List of <see cref="DigitalContentDeliverySendLog" /> objects that match the predicate.</returns>
	
		Public Function FindAll(Match As Predicate(Of DigitalContentDeliverySendLog)) As List(Of DigitalContentDeliverySendLog)
			' Rejects a null predicate before any loading happens, as Find does.
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DigitalContentDeliverySendLog))")
			If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
			End If
			' Expands and filters the same way as Find but keeps every match, in collection order.
			' When nothing matches, the result is an empty list rather than Nothing.
			Return Expand().Select(Of DigitalContentDeliverySendLog)(Function(obj) CType(obj, DigitalContentDeliverySendLog)).Where(Function(obj) Match.Invoke(obj)).ToList()
		End Function

	    ''' <summary>
		''' Expands the object to load all its children (and its children's children if any).
        ''' </summary>
		''' <returns><see cref="DigitalContentDeliverySendLogs" /> instance</returns>
		Public Overloads Function Expand() As DigitalContentDeliverySendLogs
			_logger.Debug(BusinessContext, "Executing Expand()")
			' Each Expand overload passes its arguments to the matching base overload and casts
			' the result back to this collection type. If the base returned any other type, the
			' CType would raise an InvalidCastException.
			Return CType(MyBase.Expand(),DigitalContentDeliverySendLogs)
		End Function

	    ''' <summary>
		''' Expands the object to load its children based on the <see cref="Filter"/>.
        ''' </summary>
		''' <param name="newFilter">Instance of a <see cref="Filter"/> to expand the collection object.</param>
		''' <returns><see cref="DigitalContentDeliverySendLogs" /> instance</returns>
		Public Overloads Function Expand(newFilter As Filter) As DigitalContentDeliverySendLogs
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			' The given filter decides which children are loaded; no filter work is done in this
			' class.
			Return CType(MyBase.Expand(newFilter),DigitalContentDeliverySendLogs)
		End Function

	    ''' <summary>
		''' Expands the object to load its children based on the <see cref="Filter"/>.
        ''' </summary>
        ''' <param name="newFilter">Instance of a <see cref="Filter"/> to expand the collection object.</param>		
		''' <param name="append">Indicator if the object has to be reloaded entirely or just the delta.</param>
		''' <returns><see cref="DigitalContentDeliverySendLogs" /> instance</returns>
		Public Overloads Function Expand(newFilter As Filter, append As Boolean) As DigitalContentDeliverySendLogs
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' append is passed through to the base, which, according to the parameter's
			' documentation, decides between a full reload and loading only the delta.
			Return CType(MyBase.Expand(newFilter, append),DigitalContentDeliverySendLogs)
		End Function

#End Region		

#Region "Fill by Search Method"
        ''' <summary>
        ''' Search method to populate the collection object.
        ''' </summary>
        ''' <param name="SendLogId">SendLog Id of the <see cref="DigitalContentDeliverySendLog" /></param>
         Public   Overridable Overloads Sub Fill(SendLogId As Decimal)
            ' Meant for loading a single log by its key, SendLogId, which the schema sets as key
            ' position 1.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal SendLogId As Decimal)")
            ' Clears any earlier criteria first. Without this, the id would be combined with
            ' whatever filter was already set.
            Filter.Reset()
            ' The filter takes a string, so the decimal id is converted with CStr; for example,
            ' 42D becomes "42".
            Filter.Add("SendLogId", CStr(SendLogId))
            ' The parameterless base Fill runs the search with the filter built above.
            Fill()
        End Sub
#End Region

#Region "Utility/Additional methods"	

	    ''' <summary>
		''' Add new <see cref="DigitalContentDeliverySendLog" /> to the collection
        ''' </summary>
		''' <param name="Item"> Business object Item that has to be added to this collection</param> 
		Public Overridable Shadows Function Add(Item As DigitalContentDeliverySendLog) As Integer
			' The logged text contains a misspelling and does not match the method name exactly,
			' so searching the logs for "Executing Add(ByVal Item" will not find it.
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As DigitalContentDeliveryInfo.DigitalContentDeliverySendLog)")
			' The item is widened to BusinessObject so that the base Add overload is called.
			MyBase.Add(CType(Item, BusinessObject))
			' Returns Count-1 after the add, which is the last position. For example, adding to a
			' collection of 3 returns 3, the index the indexer above accepts for that item.
			Return Count-1
		End Function		
		
	    ''' <summary>
		''' Add new <see cref="DigitalContentDeliverySendLog" /> to this collection. 
        ''' </summary>
		Public Overridable Shadows Function Add() As DigitalContentDeliverySendLog
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates the new item, and the cast returns it typed. This differs from
			' Add(Item), which returns an index instead of an object.
			Return CType(MyBase.Add(),DigitalContentDeliverySendLog)
		End Function

	    ''' <summary>
        ''' Remove a <see cref="DigitalContentDeliverySendLog" /> from this collection.
        ''' </summary>
		''' <param name="Item">Instance of <see cref="DigitalContentDeliverySendLog" /> to be removed from the collection.</param>
		Public Overridable Overloads Sub Remove(Item As DigitalContentDeliverySendLog)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As DigitalContentDeliveryInfo.DigitalContentDeliverySendLog)")
			' Removal is delegated entirely to the base; no check or logging of whether the item
			' was present is done here.
			MyBase.Remove(Item)
		End Sub

#End Region

#Region "Schema Initialization"
	    ''' <summary>
        ''' Overriden to initialize schema
        ''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			' Builds one Schema that describes the table and each mapped column, then registers it
			' on the collection.
			_logger.Debug("Entering InitializeSchema")
            Dim schema As Schema = New Schema()
						
			'Setting the Name and the Caption
			If Not String.IsNullOrEmpty(strFullName) Then
				schema.Name = strFullName
			Else
				' When no full name is passed, the schema is named after the collection type
				' recorded in _List by InitializeClass.
				schema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				schema.ItemCaption = strItemCaption
			Else
				schema.ItemCaption = "Digital Content Delivery Send Log"
			End If
						
			'Setting the Table Name used
			schema.TableName = "DCD_SEND_LOG"
			' These settings name the single backing table and mark it as a table rather than
			' another kind of database object.
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            'SendLogId
            Dim SendLogIdPI As New DecimalValuePropertyInfo()
            ' The primary key is the only column at key position 1 and the only one marked
            ' auto-numbered. IsNumberGeneratedUpfront is False, so the number is not set in
            ' advance. Its range starts at 0, so negative ids fall outside it.
            With SendLogIdPI 
                .Name = "SendLogId"
                .ColumnName = "SEND_LOG_ID"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Send Log Id"
                .IsAutoNumbered = true
                .IsValueType = true
                .IsRequired = true
                .KeyPosition = 1
                .IsNumberGeneratedUpfront=False
                .Unicode = False
                .TypeRef = "numeric" 
                .AccessModifier = AccessModifiers.Public
	            .MinValue =0
                ' The upper bound is eighteen nines, which is the same ceiling used by the other
                ' numeric columns in this schema.
                .MaxValue = 999999999999999999
            End With
            schema.Add(SendLogIdPI)


            'MasterCustomerId
            Dim MasterCustomerIdPI As New StringValuePropertyInfo()
            ' Required upper-case customer id, whose length limit is read at run time instead of
            ' being fixed in the schema.
            With MasterCustomerIdPI 
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID" 
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The maximum length comes from a cached application parameter, read with a fresh
                ' BusinessContext while the schema is built. CInt turns the parameter's value into
                ' the limit, so a value of "8" gives a maximum length of 8 characters.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            schema.Add(MasterCustomerIdPI)


            'SubcustomerId
            Dim SubcustomerIdPI As New IntegerValuePropertyInfo()
            ' The sub-customer number is an Integer limited to 0–999, and it is required.
            With SubcustomerIdPI 
                .Name = "SubcustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Subcustomer Id"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE" 
                .AccessModifier = AccessModifiers.Public
	            .MinValue =0
                .MaxValue = 999
            End With
            schema.Add(SubcustomerIdPI)


            'ProductId
            Dim ProductIdPI As New LongValuePropertyInfo()
            ' Product ids are Long values, and unlike SendLogId they may be negative, down to
            ' minus eighteen nines.
            With ProductIdPI 
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID" 
                .AccessModifier = AccessModifiers.Public
	            .MinValue =-999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(ProductIdPI)


            'FileId
            Dim FileIdPI As New DecimalValuePropertyInfo()
            ' FileId, FileSize, BytesSent and ConfirmationNumber are all Decimal columns of type
            ' "numeric" with the same symmetric range of plus or minus eighteen nines.
            With FileIdPI 
                .Name = "FileId"
                .ColumnName = "FILE_ID"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "File Id"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric" 
                .AccessModifier = AccessModifiers.Public
	            .MinValue =-999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(FileIdPI)


            'FileToSend
            Dim FileToSendPI As New StringValuePropertyInfo()
            ' FileToSend, DocumentTitle and RemoteIp are required varchar columns of up to 8000
            ' characters. Each one carries the upper-case capitalization rule.
            With FileToSendPI 
                .Name = "FileToSend"
                .ColumnName = "FILE_TO_SEND"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "File To Send"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar" 
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            schema.Add(FileToSendPI)


            'DocumentTitle
            Dim DocumentTitlePI As New StringValuePropertyInfo()
            With DocumentTitlePI 
                .Name = "DocumentTitle"
                .ColumnName = "DOCUMENT_TITLE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Document Title"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar" 
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            schema.Add(DocumentTitlePI)


            'FileSize
            Dim FileSizePI As New DecimalValuePropertyInfo()
            With FileSizePI 
                .Name = "FileSize"
                .ColumnName = "FILE_SIZE"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "File Size"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric" 
                .AccessModifier = AccessModifiers.Public
	            .MinValue =-999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(FileSizePI)


            'BytesSent
            Dim BytesSentPI As New DecimalValuePropertyInfo()
            With BytesSentPI 
                .Name = "BytesSent"
                .ColumnName = "BYTES_SENT"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Bytes Sent"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric" 
                .AccessModifier = AccessModifiers.Public
	            .MinValue =-999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(BytesSentPI)


            'StatusDate
            Dim StatusDatePI As New DateValuePropertyInfo()
            ' StatusDate, StartTime and EndTime are dates that do not set IsRequired, unlike most
            ' of the other columns.
            With StatusDatePI 
                .Name = "StatusDate"
                .ColumnName = "STATUS_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Status Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime" 
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(StatusDatePI)


            'RemoteIp
            Dim RemoteIpPI As New StringValuePropertyInfo()
            With RemoteIpPI 
                .Name = "RemoteIp"
                .ColumnName = "REMOTE_IP"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Remote Ip Address"
                .IsValueType = True
                .IsRequired = true
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar" 
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            schema.Add(RemoteIpPI)


            'StartTime
            Dim StartTimePI As New DateValuePropertyInfo()
            With StartTimePI 
                .Name = "StartTime"
                .ColumnName = "START_TIME"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Start Date and Time"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime" 
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(StartTimePI)


            'EndTime
            Dim EndTimePI As New DateValuePropertyInfo()
            With EndTimePI 
                .Name = "EndTime"
                .ColumnName = "END_TIME"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "End Time"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime" 
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(EndTimePI)


            'OrderNumber
            Dim OrderNumberPI As New StringValuePropertyInfo()
            ' The order number is optional text of up to 10 characters, upper-cased, and is paired
            ' with the line number that follows.
            With OrderNumberPI 
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO" 
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            schema.Add(OrderNumberPI)


            'OrderLineNumber
            Dim OrderLineNumberPI As New IntegerValuePropertyInfo()
            ' The order line is an optional Integer from 0 to 999, with the caption "Line".
            With OrderLineNumberPI 
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Line"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric" 
                .AccessModifier = AccessModifiers.Public
	            .MinValue =0
                .MaxValue = 999
            End With
            schema.Add(OrderLineNumberPI)


            'ConfirmationNumber
            Dim ConfirmationNumberPI As New DecimalValuePropertyInfo()
            With ConfirmationNumberPI 
                .Name = "ConfirmationNumber"
                .ColumnName = "CONFIRMATION_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Confirmation"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric" 
                .AccessModifier = AccessModifiers.Public
	            .MinValue =-999999999999999999
                .MaxValue = 999999999999999999
            End With
            schema.Add(ConfirmationNumberPI)

			'AddedBy
			
			Dim AddedByPI As New StringValuePropertyInfo()
			' AddedBy and ChangedBy map to the ADDOPER and MODOPER columns. Both are optional
			' upper-case user ids of up to 20 characters.
			With AddedByPI
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0 
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
		
			schema.Add(AddedByPI)			
			
			
			
			'AddedOn
			
			Dim AddedOnPI As New DateValuePropertyInfo()
			With AddedOnPI
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public  		
				' The default keeps only the date part of the server time, so a server time of
				' 14:35 gives 00:00 on the same day. The value is taken once, when the schema is
				' built.
				.DefaultValue=App.ServerDateTime.Date
			End With
		
			schema.Add(AddedOnPI)			
			
			
			
			'ChangedBy
			
			Dim ChangedByPI As New StringValuePropertyInfo()
			With ChangedByPI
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
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
		
			schema.Add(ChangedByPI)			
			
			
			
			'ChangedOn
			
			Dim ChangedOnPI As New DateValuePropertyInfo()
			' Unlike AddedOn, ChangedOn has no default value.
			With ChangedOnPI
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
		
			schema.Add(ChangedOnPI)			
			
			
			
			'ConcurrencyId
			
			Dim ConcurrencyIdPI As New LongValuePropertyInfo()
			' ConcurrencyId starts at 0 and is limited to 0–999999999999.
			With ConcurrencyIdPI
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
                .Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
			End With
		
			schema.Add(ConcurrencyIdPI)			
			

            'Code field Status

            Dim StatusPI As New CodePropertyInfo()
            ' Status is the only code column. Its allowed values come from the application code
            ' lookup, filtered by a Subsystem of "ECD" and a Type of "DOWNLOAD_STATUS".
            With StatusPI
                .LookupType = Core.LookupEnums.LookupConfigType.AppCodeLookup                 
                .LookupName = "AppCodeLookup"
                .Name = "Status"
                .ColumnName = "STATUS"
                .Type = GetType(String)
                ' PropertyTypeEnum.Code, rather than Value, marks this column as a lookup code.
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Status"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New Core.CodeParameter("Subsystem", "ECD", False))
                .Parameters.Add(New Core.CodeParameter("Type", "DOWNLOAD_STATUS", False))
            End With
            schema.Add(StatusPI)



			' The finished schema is added to the collection's Schemas only after every column has
			' been added to it.
			Me.Schemas.Add(schema)


            _logger.Debug("Exiting InitializeSchema")
		End Sub

#End Region

		#Region " PropertyDescriptors"
		''' <summary>
		''' Shared method that gives binding code the property descriptors of the concrete item
		''' type, without needing an instance.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
				' The interface type is resolved to its concrete API type, so the descriptors
				' describe the type that is actually created.
				Dim type As System.Type = App.GetAPITypeForInterface(GetType(DigitalContentDeliverySendLog))
				'Check if type has a method with the signature and invoke if it does
				Dim method As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
				' If the concrete type, or any type it inherits from, has a public shared
				' PropertyDescriptors method, that method is used; otherwise the standard
				' TypeDescriptor properties are returned.
				If method Is Nothing Then
					Return System.ComponentModel.TypeDescriptor.GetProperties(type)
				Else
					' The shared method is invoked with no target and no arguments. DirectCast
					' requires its result to be a PropertyDescriptorCollection.
					Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
				End If
		End Function
		#End Region

    End Class
End Namespace

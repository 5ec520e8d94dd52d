' Wraps one send-log record as a serializable business object. Each typed property stores and
' fetches its value under its own name through the inherited Setter and Getter, so the class keeps
' no data fields of its own. The constructors pass a container, a container with a data row, a
' schema or serialization data to the base unchanged. The two transient-property hooks log and
' then defer to the base. PropertyDescriptors returns the bindable properties in a fixed order.
' Renaming a property means changing its key strings and its propertyList entry together.
Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel

Imports Milerel.API.Core

Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace DigitalContentDeliveryInfo
    '''<summary>
    '''	<para>DigitalContentDeliverySendLog is the representation of the digital_content_delivery_send_log</para>
    ''' </summary>
    <System.Serializable()> _
    <System.ComponentModel.Description("Digital Content Delivery Send Log")> Public Class  DigitalContentDeliverySendLog

        Inherits Milerel.API.Core.BusinessObject
        
        ''' <summary>
        ''' A single logger shared by every instance and created once for the class; only the two
        ''' serialization hooks below write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        #Region "Constructors"
        Public Sub New
            MyBase.New
        End Sub


        Public Sub New( _
                ByVal Container As Milerel.API.Core.BusinessObjectCollection _
                )
            ' Passing Nothing as the row makes this form match the two-argument constructor called
            ' with no data row.
            MyBase.New (Container, Nothing)
        End Sub


        Public Sub New( _
                ByVal Container As Milerel.API.Core.BusinessObjectCollection, _
                ByVal Row As DataRow _
                )
            ' The container and row go to the base untouched; the properties below then read
            ' whatever the base holds under each name.
            MyBase.New (Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub


        ''' <summary>
        '''	Constructor to support de-serialization of object
        ''' </summary>
        ''' <param name="info"></param>
        ''' <param name="context"></param>
        Public Sub New( _
                ByVal info As SerializationInfo, _
                ByVal context As StreamingContext _
                )
            MyBase.New (info, context)
        End Sub

        #End Region


        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' The send log reports the plural-named collection class as its container, while
                ' the setup object uses a List-suffixed class, so each value has to track its own
                ' collection's name.
                Return GetType(DigitalContentDeliverySendLogs)
            End Get
        End Property
        ''' <summary>
        ''' ' override this method to add transient properties when instance is serialized
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The debug entry is written before the base call, so it appears even if base
            ' registration fails; no Register calls have been added, so only the base's own
            ' handling runs.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' add a call to each transient property's Register method in this method, to automatically serialize them
            MyBase.AddTransientPropertiesForSerialization()
        End Sub


        ''' <summary>
        ''' ' override this method to provide additional logic for transient property after object has been de-serialized
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Logs first and then runs only the base logic, since this class has no transient
            ' properties to restore.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            ' add a call to each transient property's Retrieve method in this method, to automatically de-serialize them
            MyBase.DeserializeTransientProperties()
        End Sub

        #Region "Property Getters and Setters"

        <Bindable(true)> _
        Public Overridable Property SendLogId As Decimal
			
			Get
    			' Getter is called without MyBase, so a subclass override of it would be reached,
    			' while MyBase.Setter always runs the BusinessObject version; every property in
    			' this class uses this same split.
    			Return Getter("SendLogId")
		    End Get
		    Set (ByVal value As Decimal)
    			MyBase.Setter("SendLogId", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property MasterCustomerId As String
			
			Get
    			Return Getter("MasterCustomerId")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("MasterCustomerId", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property SubcustomerId As Int32
			
			Get
    			Return Getter("SubcustomerId")
		    End Get
		    Set (ByVal value As Int32)
    			MyBase.Setter("SubcustomerId", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ProductId As Int64
			
			Get
    			Return Getter("ProductId")
		    End Get
		    Set (ByVal value As Int64)
    			MyBase.Setter("ProductId", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property FileId As Decimal
			
			Get
    			' FileId is Decimal here, but the setup object types its FileId as Int64, so
    			' moving a value from this class into that one is a narrowing conversion.
    			Return Getter("FileId")
		    End Get
		    Set (ByVal value As Decimal)
    			MyBase.Setter("FileId", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property FileToSend As String
			
			Get
    			Return Getter("FileToSend")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("FileToSend", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property DocumentTitle As String
			
			Get
    			Return Getter("DocumentTitle")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("DocumentTitle", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property FileSize As Decimal
			
			Get
    			Return Getter("FileSize")
		    End Get
		    Set (ByVal value As Decimal)
    			MyBase.Setter("FileSize", value)
		    End Set
        End Property

        ''' <summary>
        ''' FileSize and BytesSent are stored separately, and nothing in this class compares them or
        ''' caps BytesSent at FileSize.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property BytesSent As Decimal
			
			Get
    			Return Getter("BytesSent")
		    End Get
		    Set (ByVal value As Decimal)
    			MyBase.Setter("BytesSent", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property StatusDate As Date
			
			Get
    			Return Getter("StatusDate")
		    End Get
		    Set (ByVal value As Date)
    			MyBase.Setter("StatusDate", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property RemoteIp As String
			
			Get
    			Return Getter("RemoteIp")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("RemoteIp", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property StartTime As Date
			
			Get
    			Return Getter("StartTime")
		    End Get
		    Set (ByVal value As Date)
    			' StartTime and EndTime are set independently, with no check that EndTime comes
    			' after StartTime and no duration derived from them.
    			MyBase.Setter("StartTime", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property EndTime As Date
			
			Get
    			Return Getter("EndTime")
		    End Get
		    Set (ByVal value As Date)
    			MyBase.Setter("EndTime", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property OrderNumber As String
			
			Get
    			Return Getter("OrderNumber")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("OrderNumber", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property OrderLineNumber As Int32
			
			Get
    			Return Getter("OrderLineNumber")
		    End Get
		    Set (ByVal value As Int32)
    			MyBase.Setter("OrderLineNumber", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ConfirmationNumber As Decimal
			
			Get
    			Return Getter("ConfirmationNumber")
		    End Get
		    Set (ByVal value As Decimal)
    			MyBase.Setter("ConfirmationNumber", value)
		    End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so callers can
        ''' only read them; their values are whatever the base object already holds under these
        ''' names.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedBy As String
			
			Get
    			Return Getter("AddedBy")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedOn As Date
			
			Get
    			Return Getter("AddedOn")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedBy As String
			
			Get
    			Return Getter("ChangedBy")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedOn As Date
			
			Get
    			Return Getter("ChangedOn")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ConcurrencyId As Int64
			
			Get
    			Return Getter("ConcurrencyId")
		    End Get
        End Property

        ''' <summary>
        ''' Status is declared last, but propertyList places it tenth, between BytesSent and
        ''' StatusDate, so descriptor order does not follow declaration order.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property Status As String
			
			Get
    			Return Getter("Status")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("Status", value)
		    End Set
        End Property


        ''' <summary>
        ''' This default method can be overridden by Overriding PropertyDescriptors() on the API Type
        ''' </summary>
        '''<remarks>Modifying this method has no effect and will be overwritten</remarks>
        Public Shared Overloads Function PropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection
            ' Only properties marked BindableAttribute(true) are requested, and every property in
            ' this class carries that mark.
            Dim attributes() As Attribute = {New BindableAttribute(true)}
            ' Sort puts the descriptors named here first, in this order; a property left out or
            ' misspelled here falls after them in the collection's default order.
            Dim propertyList() As String = {"SendLogId", "MasterCustomerId", "SubcustomerId", "ProductId", "FileId", "FileToSend", "DocumentTitle", "FileSize", "BytesSent", "Status", "StatusDate", "RemoteIp", "StartTime", "EndTime", "OrderNumber", "OrderLineNumber", "ConfirmationNumber", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}
            ' Descriptors are taken from the type GetAPITypeForInterface returns for this class
            ' rather than from GetType directly, so they are that type's properties.
            Dim properties As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DigitalContentDeliverySendLog)), attributes)

            ' Sort returns a new sorted collection, which is why its result is returned instead of
            ' properties itself.
            Return properties.Sort(propertyList)
        End Function

        #End Region

    End Class

End Namespace

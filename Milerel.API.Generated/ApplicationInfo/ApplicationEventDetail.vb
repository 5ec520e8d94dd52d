' Wraps one application event detail record as a bindable business object: each public property
' reads or writes a named value through the base Getter and Setter and converts it to a fixed .NET
' type. The constructors all hand their arguments straight to BusinessObject, so a record comes
' from a container and data row, a schema, a serialization stream, or nothing. ContainerType ties
' the record to the ApplicationEventDetails collection type. PropertyDescriptors gives binding
' code the Bindable properties in a fixed alphabetical order rather than declaration order. The
' two serialization overrides only log and then defer to the base class.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.Common.Core

Imports Milerel.API.Core
Imports Milerel.Logging


Namespace ApplicationInfo

    ''' <summary> Application Event Detail </summary>
    <Serializable()> _
    <Description("Application Event Detail")> _
    Public Class ApplicationEventDetail
        Inherits Milerel.API.Core.BusinessObject
        ''' <summary>
        ''' One logger is shared by every instance of this class, and it is written to only by the
        ''' two serialization hooks below.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventDetail"/> class.
        ''' </summary>
        Public Sub New()
            ' Builds a detail with no container, row or schema; whatever starts the stored values
            ' is left to the base class.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventDetail"/> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Passing Nothing as the row lets a record join a collection before any data row
            ' exists; the two-argument base constructor is used for both cases.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventDetail"/> class.
        ''' </summary>
        ''' <param name="Container">The container.</param>
        ''' <param name="Row">The row.</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            ' Used when a collection loads rows: the container and the DataRow go to the base
            ' together, so the property getters below read through that base state.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventDetail"/> class.
        ''' </summary>
        ''' <param name="Schema">The schema.</param>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            ' Builds the record from a schema alone, with no container or row.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="T:ApplicationEventDetail"/> class.
        ''' </summary>
        ''' <param name="info">The info.</param>
        ''' <param name="context">The context.</param>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Deserialization constructor: the runtime calls it with the stored info and context,
            ' and it hands both straight to the base so the record is restored in one place.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Gets the Type of the container for this business object
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Declares ApplicationEventDetails as the matching collection type, the
                ' counterpart of the Container argument the constructors accept.
                Return GetType(ApplicationEventDetails)
            End Get
        End Property


        ''' <summary>
        ''' Called when [serializing].
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The debug entry is written before the base call, so the trace records the attempt
            ' even if the base step throws.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Called when [deserialized].
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Same order as the serializing hook: log first, then let the base restore its
            ' transient values.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Each property in this class follows one pattern: a Bindable(True) marker, a Getter or
        ''' Setter call keyed by the property's own name, and a VB conversion to the declared type.
        ''' The key string, the property name and its entry in PropertyDescriptors must stay
        ''' identical, or the sorted order no longer places the property.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ActivityCreatedFlag() As Boolean
            Get
                ' CBool turns any nonzero number into True, so a stored 1 or -1 both read as True
                ' and 0 reads as False.
                Return CBool(Me.Getter("ActivityCreatedFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("ActivityCreatedFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so callers of
        ''' this class can read these audit values but cannot assign them.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Setting the key goes through the same Setter as every other field; no range or
        ''' uniqueness check happens in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ApplicationEventDetailId() As Long
            Get
                ' CLng runs on whatever Getter returns; a value that cannot be converted to Long,
                ' such as DBNull, raises InvalidCastException instead of returning zero.
                Return CLng(Me.Getter("ApplicationEventDetailId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ApplicationEventDetailId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ARTransactionNumber() As Long
            Get
                Return CLng(Me.Getter("ARTransactionNumber"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ARTransactionNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Read-only, like the Added and Changed fields; it is exposed to binding but never written
        ''' from this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CreditCardReqAnswerId() As Long
            Get
                Return CLng(Me.Getter("CreditCardReqAnswerId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("CreditCardReqAnswerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerAddressHistoryId() As Long
            Get
                Return CLng(Me.Getter("CustomerAddressHistoryId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("CustomerAddressHistoryId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerCommHistoryId() As Long
            Get
                Return CLng(Me.Getter("CustomerCommHistoryId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("CustomerCommHistoryId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EmailCreatedFlag() As Boolean
            Get
                Return CBool(Me.Getter("EmailCreatedFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("EmailCreatedFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExhibitionBoothRequestId() As Long
            Get
                Return CLng(Me.Getter("ExhibitionBoothRequestId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ExhibitionBoothRequestId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MarketingMailDetailId() As Long
            Get
                Return CLng(Me.Getter("MarketingMailDetailId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("MarketingMailDetailId", Value)
            End Set
        End Property

        ''' <summary>
        ''' The String identifiers use CStr, so a Nothing from Getter comes back as Nothing rather
        ''' than raising an exception.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CStr(Me.Getter("MasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("MasterCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' OrderLineNumber is Integer, so CInt raises OverflowException if the stored value lies
        ''' outside the Int32 range, for example 3000000000.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Integer
            Get
                Return CInt(Me.Getter("OrderLineNumber"))
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("OrderLineNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(Me.Getter("OrderNumber"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrderNumber", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Me.Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProcessedFlag() As Boolean
            Get
                Return CBool(Me.Getter("ProcessedFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Me.Setter("ProcessedFlag", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ProductId", Value)
            End Set
        End Property

        ''' <summary>
        ''' CDate accepts a Date or a date string that parses under the current culture; anything
        ''' else raises InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RegistrationDate() As Date
            Get
                Return CDate(Me.Getter("RegistrationDate"))
            End Get
            Set(ByVal Value As Date)
                Me.Setter("RegistrationDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReportingJobId() As Long
            Get
                Return CLng(Me.Getter("ReportingJobId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("ReportingJobId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Declared Integer like OrderLineNumber, so it has the same Int32 overflow rule when read.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                Return CInt(Me.Getter("SubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                Me.Setter("SubCustomerId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubIssueFulfillmentId() As Long
            Get
                Return CLng(Me.Getter("SubIssueFulfillmentId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("SubIssueFulfillmentId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return CStr(Me.Getter("Subsystem"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Subsystem", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TranscriptCustomerTranscriptId() As Long
            Get
                Return CLng(Me.Getter("TranscriptCustomerTranscriptId"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("TranscriptCustomerTranscriptId", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property VoucherNumber() As Long
            Get
                Return CLng(Me.Getter("VoucherNumber"))
            End Get
            Set(ByVal Value As Long)
                Me.Setter("VoucherNumber", Value)
            End Set
        End Property

        ''' <summary>
        ''' CertificationCode, EventCode and RequirementId are declared after VoucherNumber, but
        ''' PropertyDescriptors files them alphabetically at indexes 5, 13 and 25.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CertificationCode() As String
            Get
                Return CStr(Me.Getter("CertificationCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("CertificationCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EventCode() As String
            Get
                Return CStr(Me.Getter("EventCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("EventCode", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RequirementId() As String
            Get
                Return CStr(Me.Getter("RequirementId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("RequirementId", Value)
            End Set
        End Property


        ''' <summary>
        ''' Shared and rebuilt on every call: it asks App.TypeCache for the properties of the type
        ''' App.GetAPITypeForInterface maps this class to, then orders the result by the list below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The 31 names are in case-insensitive alphabetical order, not declaration order. A
            ' property added to the class needs a name here too, or it falls after the listed
            ' ones.
            Dim names() As String = New String(31) {}
            names(0) = "ActivityCreatedFlag"
            names(1) = "AddedBy"
            names(2) = "AddedOn"
            names(3) = "ApplicationEventDetailId"
            ' ARTransactionNumber comes after ApplicationEventDetailId because the order ignores
            ' case; under an ordinal comparison the capital R would put it first.
            names(4) = "ARTransactionNumber"
            names(5) = "CertificationCode"
            names(6) = "ChangedBy"
            names(7) = "ChangedOn"
            names(8) = "ConcurrencyId"
            names(9) = "CreditCardReqAnswerId"
            names(10) = "CustomerAddressHistoryId"
            names(11) = "CustomerCommHistoryId"
            names(12) = "EmailCreatedFlag"
            names(13) = "EventCode"
            names(14) = "ExhibitionBoothRequestId"
            names(15) = "MarketingMailDetailId"
            names(16) = "MasterCustomerId"
            names(17) = "OrderLineNumber"
            names(18) = "OrderNumber"
            names(19) = "OrganizationId"
            names(20) = "OrganizationUnitId"
            names(21) = "ProcessedFlag"
            names(22) = "ProductId"
            names(23) = "RegistrationDate"
            names(24) = "ReportingJobId"
            names(25) = "RequirementId"
            names(26) = "SubCustomerId"
            names(27) = "SubIssueFulfillmentId"
            names(28) = "Subsystem"
            names(29) = "TranscriptCustomerTranscriptId"
            names(30) = "VoucherNumber"

            ' The single BindableAttribute(True) matches the marker on each property declared
            ' above.
            Dim attributes() As Attribute = New Attribute(0) {}
            attributes(0) = New System.ComponentModel.BindableAttribute(True)

            ' The class type is first mapped through App.GetAPITypeForInterface, so the
            ' descriptors describe the type that mapping returns, which may differ from
            ' ApplicationEventDetail itself.
            Dim unsorted As System.ComponentModel.PropertyDescriptorCollection = _
                App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationEventDetail)), attributes)
            ' PropertyDescriptorCollection.Sort returns a new collection: properties named in the
            ' array come first in array order, and any others follow in the collection's default
            ' order.
            Return unsorted.Sort(names)
        End Function


    End Class

End Namespace

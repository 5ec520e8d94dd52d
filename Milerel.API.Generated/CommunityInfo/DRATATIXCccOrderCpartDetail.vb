' Holds one order detail record as a BusinessObject: an order number, an order line number, a
' participant id, a session type, seven Boolean flags (CmtMon through CmtSun) and read-only audit
' fields. Every value is stored by the base class and reached through string-keyed Getter and
' Setter calls, so this class keeps no state of its own. All five constructors pass straight to
' the base. ContainerType ties each record to the DRATATIXCccOrderCpartDetails collection, which
' is the same type DRATATIXCccOrderParticipation returns from CMTYCCCOrdParticipantDetails.
' PropertyDescriptors gives binding consumers the bindable properties in a fixed display order.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace CommunityInfo
''' <summary>
''' Serializable, together with the info/context constructor, lets the object round-trip through
''' .NET serialization; the Description text is what ComponentModel-based tools read for this type.
''' </summary>
<Serializable()> _
<Description("Cmt Y Ccc Order Cpart Detail")> _
Public Class DRATATIXCccOrderCpartDetail
    Inherits BusinessObject

    ''' <summary>
    ''' One shared logger serves the whole class, and each instance passes its own BusinessContext
    ''' when it logs.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region " Primary Key Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Equivalent to the container-and-row constructor with Row set to Nothing.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub


    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

#End Region

#Region " Serialization Constructor "
    ''' <summary>
    ''' This is the constructor signature the runtime uses to rebuild a serialized object; it reads
    ''' nothing itself and leaves all state to the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region " Container "
    ''' <summary>
    ''' Renaming the collection class means changing this line and the CMTYCCCOrdParticipantDetails
    ''' property type on the participation record together.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(DRATATIXCccOrderCpartDetails)
        End Get
    End Property

#End Region

#Region " Serialize Transient Property Values "
    ''' <summary>
    ''' This class adds no transient values, so only the log line and the base call run. A new
    ''' field-backed property would need to be stored here after the base call and read back in
    ''' DeserializeTransientProperties under the same key, as DRATATIXCccOrderParticipation does.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext,"Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
        
        
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext,"Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
        
        
    End Sub

#End Region

#Region " Public Properties "

    <Bindable(True)> _
    Public Overridable Property OrderNumber() As String
        Get
            ' The key is an unchecked string, so it must match in the getter and the setter and be
            ' renamed by hand; CStr of a DBNull value throws InvalidCastException rather than
            ' returning an empty string.
            Return CStr(Getter("OrderNumber"))
        End Get
        Set(ByVal value As String)
            Setter("OrderNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrderLineNumber() As Decimal
        Get
            ' CDec accepts any numeric type the base returns, so an Integer 3 stored under this
            ' key reads back as 3D with no loss.
            Return CDec(Getter("OrderLineNumber"))
        End Get
        Set(ByVal value As Decimal)
            Setter("OrderLineNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtParticipantId() As Long
        Get
            ' CLng keeps the full 64-bit range; copying the id into an Integer elsewhere would
            ' overflow above 2,147,483,647.
            Return CLng(Getter("CmtParticipantId"))
        End Get
        Set(ByVal value As Long)
            Setter("CmtParticipantId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtMon() As Boolean
        Get
            ' Each of the seven flags is a separate key. CBool of Nothing gives False, so an unset
            ' flag reads as False instead of failing.
            Return CBool(Getter("CmtMon"))
        End Get
        Set(ByVal value As Boolean)
            Setter("CmtMon", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtTue() As Boolean
        Get
            Return CBool(Getter("CmtTue"))
        End Get
        Set(ByVal value As Boolean)
            Setter("CmtTue", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtWed() As Boolean
        Get
            Return CBool(Getter("CmtWed"))
        End Get
        Set(ByVal value As Boolean)
            Setter("CmtWed", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtThurs() As Boolean
        Get
            Return CBool(Getter("CmtThurs"))
        End Get
        Set(ByVal value As Boolean)
            Setter("CmtThurs", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtFri() As Boolean
        Get
            Return CBool(Getter("CmtFri"))
        End Get
        Set(ByVal value As Boolean)
            Setter("CmtFri", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtSat() As Boolean
        Get
            Return CBool(Getter("CmtSat"))
        End Get
        Set(ByVal value As Boolean)
            Setter("CmtSat", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtSun() As Boolean
        Get
            Return CBool(Getter("CmtSun"))
        End Get
        Set(ByVal value As Boolean)
            Setter("CmtSun", value)
        End Set
    End Property

    ''' <summary>
    ''' The audit and concurrency properties have getters only, so they can be read and bound but
    ''' not assigned through this class.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CStr(Getter("AddedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' CDate of Nothing gives the default Date (midnight, year 1), so an unset value cannot
            ' be told apart from that date here.
            Return CDate(Getter("AddedOn"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CStr(Getter("ChangedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CDate(Getter("ChangedOn"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtSessionType() As String
        Get
            Return CStr(Getter("CmtSessionType"))
        End Get
        Set(ByVal value As String)
            Setter("CmtSessionType", value)
        End Set
    End Property

    ''' <summary>
    ''' Named properties come first in array order, and any other bindable properties follow
    ''' alphabetically. All 16 bindable properties are named here, so the array alone decides the
    ''' order; for example, CmtSessionType is shown fourth although it is declared last.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        'PropertyDescriptorCollection is immutable so we need a temporary one to manipulate
        Dim tempPDC As PropertyDescriptorCollection

        'Add the string properties to sort in the right order here
        Dim propertyNamesInDisplayOrder(16) As String
        Dim attributes(0) As Attribute	'Used to filter by bindable
        propertyNamesInDisplayOrder(0) = "OrderNumber"
        propertyNamesInDisplayOrder(1) = "OrderLineNumber"
        propertyNamesInDisplayOrder(2) = "CmtParticipantId"
        propertyNamesInDisplayOrder(3) = "CmtSessionType"
        propertyNamesInDisplayOrder(4) = "CmtMon"
        propertyNamesInDisplayOrder(5) = "CmtTue"
        propertyNamesInDisplayOrder(6) = "CmtWed"
        propertyNamesInDisplayOrder(7) = "CmtThurs"
        propertyNamesInDisplayOrder(8) = "CmtFri"
        propertyNamesInDisplayOrder(9) = "CmtSat"
        propertyNamesInDisplayOrder(10) = "CmtSun"
        propertyNamesInDisplayOrder(11) = "AddedBy"
        propertyNamesInDisplayOrder(12) = "AddedOn"
        propertyNamesInDisplayOrder(13) = "ChangedBy"
        propertyNamesInDisplayOrder(14) = "ChangedOn"
        propertyNamesInDisplayOrder(15) = "ConcurrencyId"
		
		
        ' Only properties marked BindableAttribute(True) match this filter, so a new property
        ' needs that attribute as well as a slot in the array before it appears.
        attributes(0) = New BindableAttribute(True)
        ' The type is resolved through App.GetAPITypeForInterface rather than used directly, so
        ' the descriptors come from whatever type that call returns for this class.
        tempPDC = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXCccOrderCpartDetail)), attributes)

        Return tempPDC.Sort(propertyNamesInDisplayOrder)
    End Function

#End Region

End Class
End Namespace

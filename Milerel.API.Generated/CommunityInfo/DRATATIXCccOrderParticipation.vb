' Holds one participation record for an order line. Most values are stored by the BusinessObject
' base under string keys, but one Integer, DRATATIXMinSession, lives in a field of this class.
' Because the base does not hold that field, the two transient-serialization overrides copy it
' into TransientPropertyList under the key "DRATATIXMinSession" when serializing and read it back
' under the same key when deserializing. CMTYCCCOrdParticipantDetails returns a
' DRATATIXCccOrderCpartDetails collection, which links this record to its detail rows.
' PropertyDescriptors lists the bindable properties for display in a fixed order.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace CommunityInfo
<Serializable()> _
<Description("Cmt Y Ccc Order Participation")> _
Public Class DRATATIXCccOrderParticipation
    Inherits BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
    ''' <summary>
    ''' This field is Friend, so code in the same assembly can write it directly and skip an
    ''' overriding setter. It is not among the base's keyed values, so it survives serialization
    ''' only through the transient list.
    ''' </summary>
    Friend _DRATATIXMinSession As Integer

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
    ''' The base restores the keyed values here; DRATATIXMinSession is restored later, in
    ''' DeserializeTransientProperties, not in this constructor.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

#Region " Container "
    ''' <summary>
    ''' Must stay in step with the collection class that holds these records.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(DRATATIXCccOrderParticipations)
        End Get
    End Property

#End Region

#Region " Serialize Transient Property Values "
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext,"Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()

        
        ' Overwriting an existing entry, instead of always calling Add, keeps a repeated call from
        ' adding the key twice. For example, serializing the same object twice, first with the
        ' value 2 and then with 5, leaves one entry holding 5.
        If TransientPropertyList.ContainsKey("DRATATIXMinSession") Then
            ' The value is read through the Overridable property, so a subclass override of
            ' DRATATIXMinSession decides what is stored.
            TransientPropertyList("DRATATIXMinSession") = DRATATIXMinSession
        Else
            TransientPropertyList.Add("DRATATIXMinSession", DRATATIXMinSession)
        End If

        
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext,"Executing DeserializeTransientProperties()")
        ' The base runs before the read below, in the same order as the serialize side.
        MyBase.DeserializeTransientProperties()

        
        ' The key string must match the one written in AddTransientPropertiesForSerialization
        ' exactly. CInt turns the stored object back into an Integer.
        DRATATIXMinSession = CInt(TransientPropertyList("DRATATIXMinSession"))

        
    End Sub

#End Region

#Region " Public Properties "

    <Bindable(True)> _
    Public Overridable Property DRATATIXMinSession() As Integer
        Get
            ' Plain field access with no Getter or Setter call, so changes here stay out of the
            ' base's keyed values.
            Return _DRATATIXMinSession
        End Get
        Set(ByVal value As Integer)
            _DRATATIXMinSession = value
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrderNumber() As String
        Get
            Return CStr(Getter("OrderNumber"))
        End Get
        Set(ByVal value As String)
            Setter("OrderNumber", value)
        End Set
    End Property

    ''' <summary>
    ''' This is Decimal, while the split-billing record holds DRATATIXOrderLineNumber as Integer, so
    ''' convert before comparing the two.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property OrderLineNumber() As Decimal
        Get
            Return CDec(Getter("OrderLineNumber"))
        End Get
        Set(ByVal value As Decimal)
            Setter("OrderLineNumber", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtParticipantId() As Long
        Get
            ' CLng keeps the full 64-bit participant id; copying it into an Integer elsewhere
            ' would overflow above 2,147,483,647.
            Return CLng(Getter("CmtParticipantId"))
        End Get
        Set(ByVal value As Long)
            Setter("CmtParticipantId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtNumberOfSessions() As String
        Get
            ' This is a String while DRATATIXMinSession is an Integer, so comparing the two needs
            ' a conversion such as CInt, which throws on non-numeric text.
            Return CStr(Getter("CmtNumberOfSessions"))
        End Get
        Set(ByVal value As String)
            Setter("CmtNumberOfSessions", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CStr(Getter("AddedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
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
    Public Overridable Property CmtDraftDisplayDate() As Date
        Get
            ' CDate of Nothing gives the default Date rather than an error.
            Return CDate(Getter("CmtDraftDisplayDate"))
        End Get
        Set(ByVal value As Date)
            Setter("CmtDraftDisplayDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtNumberOfPayments() As Integer
        Get
            ' CInt rounds a fractional stored value half to even, so 2.5 reads as 2 and 3.5 reads
            ' as 4.
            Return CInt(Getter("CmtNumberOfPayments"))
        End Get
        Set(ByVal value As Integer)
            Setter("CmtNumberOfPayments", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtGrade() As String
        Get
            Return CStr(Getter("CmtGrade"))
        End Get
        Set(ByVal value As String)
            Setter("CmtGrade", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CmtBillingCycle() As String
        Get
            Return CStr(Getter("CmtBillingCycle"))
        End Get
        Set(ByVal value As String)
            Setter("CmtBillingCycle", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property CMTYCCCOrdParticipantDetails() As DRATATIXCccOrderCpartDetails
        Get
            ' CType passes Nothing through unchanged and throws InvalidCastException if the stored
            ' object is any other type.
            Return CType(Getter("CMTYCCCOrdParticipantDetails"), DRATATIXCccOrderCpartDetails)
        End Get
    End Property

    ''' <summary>
    ''' The 13 named properties come first in array order, and any other bindable properties follow.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        'PropertyDescriptorCollection is immutable so we need a temporary one to manipulate
        Dim tempPDC As PropertyDescriptorCollection

        'Add the string properties to sort in the right order here
        Dim propertyNamesInDisplayOrder(13) As String
        Dim attributes(0) As Attribute	'Used to filter by bindable
        ' DRATATIXMinSession and CMTYCCCOrdParticipantDetails are bindable but not listed. Sort
        ' therefore puts them after CmtNumberOfPayments, by name: CMTYCCCOrdParticipantDetails
        ' first, then DRATATIXMinSession.
        propertyNamesInDisplayOrder(0) = "OrderNumber"
        propertyNamesInDisplayOrder(1) = "OrderLineNumber"
        propertyNamesInDisplayOrder(2) = "CmtParticipantId"
        propertyNamesInDisplayOrder(3) = "CmtGrade"
        propertyNamesInDisplayOrder(4) = "CmtBillingCycle"
        propertyNamesInDisplayOrder(5) = "CmtNumberOfSessions"
        propertyNamesInDisplayOrder(6) = "AddedBy"
        propertyNamesInDisplayOrder(7) = "AddedOn"
        propertyNamesInDisplayOrder(8) = "ChangedBy"
        propertyNamesInDisplayOrder(9) = "ChangedOn"
        propertyNamesInDisplayOrder(10) = "ConcurrencyId"
        propertyNamesInDisplayOrder(11) = "CmtDraftDisplayDate"
        propertyNamesInDisplayOrder(12) = "CmtNumberOfPayments"
		
		
        attributes(0) = New BindableAttribute(True)
        ' The descriptors come from the type that App.GetAPITypeForInterface returns for this
        ' class, filtered on BindableAttribute(True).
        tempPDC = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(DRATATIXCccOrderParticipation)), attributes)

        Return tempPDC.Sort(propertyNamesInDisplayOrder)
    End Function

#End Region

End Class
End Namespace

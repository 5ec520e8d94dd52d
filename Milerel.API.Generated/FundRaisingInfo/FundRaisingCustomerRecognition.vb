' Represents one fundraising customer recognition record as a data-bound business object. Each
' public property reads its value from the inherited field store through Getter, keyed by the
' field name, and converts it with CType. Writable properties hand the new value to Setter under
' the same key. The audit fields and ConcurrencyId have getters only, so callers can read them but
' cannot assign them through this class. The shared PropertyDescriptors function gives binding
' code the bindable properties in a fixed name order without needing an instance.
Imports System.ComponentModel
Imports Milerel.Logging

Namespace FundRaisingInfo

''' <summary>
''' Fundraising Customer Recognition
''' </summary>
<Serializable>
<Description("Fundraising Customer Recognition")> _
Public Class FundRaisingCustomerRecognition
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger shared by every instance, created once when the class is first used.
    ''' GetCurrentClassLogger ties it to this class, so the Debug lines below are reported under
    ''' this class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
    ''' <summary>
    ''' Sets no field; only the implicit base parameterless constructor runs.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Attaches the object to a collection without a data row by passing Nothing as the row to the
    ''' two-argument base constructor.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Passes the owning collection and an existing DataRow straight to the base constructor;
    ''' nothing in this class reads the row itself.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    ''' <summary>
    ''' Builds the object from a Schema alone, with no container or row.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' The class is marked Serializable and supplies this signature, so the serialization framework
    ''' calls this constructor when it restores an instance. Both arguments must reach the base.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Overriden Properties"

    ''' <summary>
    ''' Overrides the base member, so base-class code that asks for the container type gets
    ''' FundRaisingCustomerRecognitions for this class.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(FundRaisingCustomerRecognitions)
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Adds no transient values of its own: it writes a debug line and then delegates to the base.
    ''' Any transient value added here must be read back in DeserializeTransientProperties so that
    ''' the two stay paired.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()

    End Sub

    ''' <summary>
    ''' Counterpart of the method above: it logs and then lets the base restore the transient state
    ''' that was saved during serialization.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()

    End Sub


#Region "Properties"
        ''' <summary>
        ''' Added By 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Read-only here, with no Setter path in this class. If Getter yields Nothing, the
                ' cast returns Nothing for a String.
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' Added On 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' CType of Nothing to Date yields the default Date, midnight on 1/1/0001, so an
                ' unset AddedOn cannot be told apart from that date.
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Award Date 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AwardDate() As Date
            Get
                Return CType(Getter("AwardDate"), Date)
            End Get
            Set(ByVal Value As Date)
                ' Stores the Date under the key AwardDate, which the getter reads back. The string
                ' key, not the property name, is what links the two.
                Setter("AwardDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' Campaign 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Campaign() As String
            Get
                Return CType(Getter("Campaign"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Campaign", Value)
            End Set
        End Property

        ''' <summary>
        ''' Changed By 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' Changed On 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Concurrency Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Has no setter, so only the base or the data source changes this value. A Nothing
                ' from Getter becomes 0.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Customer Recognition Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CustomerRecognitionId() As Long
            Get
                Return CType(Getter("CustomerRecognitionId"), Long)
            End Get
            Set(ByVal Value As Long)
                ' Long-typed key value; the setter does no range or duplicate check before storing
                ' it.
                Setter("CustomerRecognitionId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Donation Amount 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DonationAmount() As Decimal
            Get
                Return CType(Getter("DonationAmount"), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                ' Example: assigning 250.50D stores 250.50 under DonationAmount, and the getter
                ' converts it back with CType to Decimal, returning 250.50.
                Setter("DonationAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Fund 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Fund() As String
            Get
                Return CType(Getter("Fund"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Fund", Value)
            End Set
        End Property

        ''' <summary>
        ''' Master Customer Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Organization Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Organization Unit Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Sub Customer Id 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                ' Integer, unlike the Long ids above. If the stored value is a larger numeric type
                ' outside the Integer range, CType throws OverflowException.
                Return CType(Getter("SubCustomerId"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("SubCustomerId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Customer Type Code 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CustomerTypeCode() As String
            Get
                ' Declared after SubCustomerId but listed alphabetically in PropertyDescriptors,
                ' so the descriptor order does not follow the declaration order.
                Return CType(Getter("CustomerTypeCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("CustomerTypeCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Recognition Level Code 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RecognitionLevelCode() As String
            Get
                Return CType(Getter("RecognitionLevelCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("RecognitionLevelCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Recognition Structure 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RecognitionStructure() As String
            Get
                Return CType(Getter("RecognitionStructure"), String)
            End Get
            Set(ByVal Value As String)
                Setter("RecognitionStructure", Value)
            End Set
        End Property


#End Region

#Region "Schema accessor"

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Name list that fixes the order of the descriptors returned below; the names are
            ' alphabetical, not in declaration order.
            Dim _cols(17) As String
            ' One-element attribute array holding Bindable(True); every property declared above
            ' carries that attribute.
            Dim _attrs(0) As Attribute 

            _cols(0) = "AddedBy"
            _cols(1) = "AddedOn"
            _cols(2) = "AwardDate"
            _cols(3) = "Campaign"
            _cols(4) = "ChangedBy"
            _cols(5) = "ChangedOn"
            _cols(6) = "ConcurrencyId"
            _cols(7) = "CustomerRecognitionId"
            _cols(8) = "CustomerTypeCode"
            _cols(9) = "DonationAmount"
            _cols(10) = "Fund"
            _cols(11) = "MasterCustomerId"
            _cols(12) = "OrganizationId"
            _cols(13) = "OrganizationUnitId"
            _cols(14) = "RecognitionLevelCode"
            _cols(15) = "RecognitionStructure"
            _cols(16) = "SubCustomerId"
            _attrs(0) = New BindableAttribute(True)
            ' Descriptors are read from the type that GetAPITypeForInterface returns for this
            ' class, not from this class directly, and are then reordered by _cols. For example,
            ' CustomerTypeCode moves to position 8, between CustomerRecognitionId and
            ' DonationAmount.
            Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingCustomerRecognition)), _attrs).Sort(_cols)
        End Function

#End Region


End Class
End Namespace

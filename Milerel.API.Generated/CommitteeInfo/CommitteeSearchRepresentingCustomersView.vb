' Exposes one row of a committee representing-customer search as a bindable business object, where
' every property, including the key CustomerClassCode, is read-only. Values reach the object only
' through the DataRow, Schema or serialization data passed to the base constructors, and are read
' back by column name via Getter and CStr. PropertyDescriptors orders the Bindable properties by
' an alphabetical name list, and ContainerType links items to
' CommitteeSearchRepresentingCustomersViewList.
Imports Milerel.API.Core
Imports Milerel.Logging.LogManager
Imports Milerel.Logging

Namespace CommitteeInfo


    ''' <summary>
    ''' Serializable pairs with the serialization constructor below, and the Description text is
    ''' available through TypeDescriptor.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Committee Search Representing Customers View")> _
    Public Class CommitteeSearchRepresentingCustomersView
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Shared across all instances and created once per type.
        ''' </summary>
        Shared Private ReadOnly  _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Attaches the object to its collection with Nothing as the row, so there is no backing
        ''' data yet.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)

            MyBase.New(Container, Nothing)

        End Sub

        ''' <summary>
        ''' Passes the owning collection and an existing DataRow to the base class, the usual way to
        ''' wrap a search result row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)

            MyBase.New(Container, Row)

        End Sub

        Public Sub New(ByVal Schema As Schema)

            MyBase.New(Schema)

        End Sub

        ''' <summary>
        ''' The signature the .NET serializer calls to rebuild an ISerializable object, so it must
        ''' stay.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub


#Region "Standard Code"

        ''' <summary>
        ''' Names the list type that holds these items; it has to change if that list class is
        ''' renamed.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(CommitteeInfo.CommitteeSearchRepresentingCustomersViewList)
            End Get
        End Property

        ''' <summary>
        ''' Only logs and delegates, so this class contributes no transient data of its own to
        ''' serialization.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub


        ''' <summary>
        ''' Reading-side counterpart of the method above; it also logs before calling the base.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

#End Region

#Region "Relationships"

#End Region

#Region "Public Properties"

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property City() As String
            Get
                ' Every column here is returned through CStr, so Nothing comes back as Nothing,
                ' and a DBNull value would make CStr throw InvalidCastException.
                Return CStr(Getter("City"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ClassCodeDescription() As String
            Get
                Return CStr(Getter("ClassCodeDescription"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property LabelName() As String
            Get
                Return CStr(Getter("LabelName"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property LastFirstName() As String
            Get
                Return CStr(Getter("LastFirstName"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property MasterCustomerId() As String
            Get
                Return CStr(Getter("MasterCustomerId"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryEmailAddress() As String
            Get
                Return CStr(Getter("PrimaryEmailAddress"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property RecordType() As String
            Get
                Return CStr(Getter("RecordType"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property SearchName() As String
            Get
                Return CStr(Getter("SearchName"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property State() As String
            Get
                Return CStr(Getter("State"))
            End Get
        End Property

        ' Read Only/Calculated, so no setter or ReadOnlyAttribute()
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property SubCustomerId() As String
            Get
                ' A String here, while the nomination and structure objects hold sub identifiers
                ' as Integer, so comparing the two needs an explicit conversion.
                Return CStr(Getter("SubCustomerId"))
            End Get
        End Property

    #End Region

    #Region "Public Key Properties"
    
        ''' <summary>
        ''' Although it sits in the key region, it has no setter, the same as every other property
        ''' in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CustomerClassCode() As String
            Get
                Return CStr(Getter("CustomerClassCode"))
            End Get
        End Property

    #End Region

    #Region "Property Descriptors"
    
        ''' <summary>
        ''' Shared helper returning the Bindable property descriptors ordered by the name list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection

            ' The bound is the highest index, so indexes 0 to 11 exist for the eleven names
            ' assigned below.
            Dim PropertyNames(11) As String
            Dim Attributes(0) As Attribute
            PropertyNames(0) = "City"
            PropertyNames(1) = "ClassCodeDescription"
            ' The key column sits in alphabetical position among the others rather than first.
            PropertyNames(2) = "CustomerClassCode"
            PropertyNames(3) = "LabelName"
            PropertyNames(4) = "LastFirstName"
            PropertyNames(5) = "MasterCustomerId"
            PropertyNames(6) = "PrimaryEmailAddress"
            PropertyNames(7) = "RecordType"
            PropertyNames(8) = "SearchName"
            PropertyNames(9) = "State"
            PropertyNames(10) = "SubCustomerId"
            Attributes(0) = New ComponentModel.BindableAttribute(True)
            ' Sort places these names first in the given order and any unlisted property after
            ' them, in a new collection.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CommitteeSearchRepresentingCustomersView)), Attributes).Sort(PropertyNames)

        End Function

        #End Region

    End Class

End Namespace

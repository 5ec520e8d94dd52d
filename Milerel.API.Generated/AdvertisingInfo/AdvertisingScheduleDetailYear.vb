' Represents one advertising schedule detail year record as a business object, where each public
' property reads and writes a named field through the base class Getter and Setter rather than
' holding its own backing fields. Every constructor only forwards its arguments to the base, so
' row loading, schema setup and deserialization all happen there. ContainerType links each
' instance to the AdvertisingScheduleDetailYears collection type. The shared PropertyDescriptors
' function returns the bindable properties in a fixed display order.
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace AdvertisingInfo
    <System.Serializable, Description("Advertising Schedule Detail Year")> Public Class AdvertisingScheduleDetailYear
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by all instances, so the debug messages from the serialization hooks go to one
        ''' class-level logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Declares no base call, so Visual Basic implicitly calls the parameterless base
        ''' constructor.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row, so the object joins the collection without any existing
            ' data row.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Uses the standard serialization constructor signature and hands both arguments to
            ' the base unchanged.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Returns the collection type, not an instance, so the base can tell which
                ' collection class holds records of this kind.
                Return GetType(AdvertisingScheduleDetailYears)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' This type adds no transient properties of its own; the override only logs, then
            ' defers to the base behaviour.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            ' Mirrors the hook above: it logs, then relies entirely on the base to restore
            ' transient values.
            MyBase.DeserializeTransientProperties()
        End Sub


        ' Business Properties

        <Bindable(True)>
        Public Overridable Property AdvertisingScheduleId As String
            Get
                Return CStr(Getter("AdvertisingScheduleId"))
            End Get
            Set(ByVal Value As String)
                Setter("AdvertisingScheduleId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property CurrencyCode As String
            Get
                Return CStr(Getter("CurrencyCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CurrencyCode", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Price As Decimal
            Get
                ' The raw field value passes through CDec, so whatever the Getter returns must be
                ' convertible to Decimal.
                Return CDec(Getter("Price"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("Price", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property TaxableAmount As Decimal
            Get
                Return CDec(Getter("TaxableAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("TaxableAmount", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                ' This property and the audit and concurrency properties below have no setter, so
                ' callers cannot change them through this class.
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                ' Converts the stored value with CLng. The value is read-only here, and the base
                ' or data layer owns it.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property RateStructure As String
            Get
                Return CStr(Getter("RateStructure"))
            End Get
            Set(ByVal Value As String)
                Setter("RateStructure", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RateCardYearCode As String
            Get
                Return CStr(Getter("RateCardYearCode"))
            End Get
            Set(ByVal Value As String)
                Setter("RateCardYearCode", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RateCode As String
            Get
                Return CStr(Getter("RateCode"))
            End Get
            Set(ByVal Value As String)
                Setter("RateCode", Value)
            End Set
        End Property

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The array is declared with upper bound 14, and the assignments below fill positions
            ' 0 to 13 in the order the properties should appear.
            Dim propertyNames(14) As String
            ' This single-element array holds the filter passed to GetProperties, matching the
            ' Bindable(True) attribute on each property above.
            Dim propertyAttributes(0) As Attribute
            propertyNames(0) = "AdvertisingScheduleId"
            ' RateCardYearCode and RateCode are listed second and third even though they are
            ' declared last, so the descriptor order differs from declaration order.
            propertyNames(1) = "RateCardYearCode"
            propertyNames(2) = "RateCode"
            propertyNames(3) = "CurrencyCode"
            propertyNames(4) = "OrganizationId"
            propertyNames(5) = "OrganizationUnitId"
            propertyNames(6) = "Price"
            propertyNames(7) = "TaxableAmount"
            propertyNames(8) = "AddedBy"
            propertyNames(9) = "AddedOn"
            propertyNames(10) = "ChangedBy"
            propertyNames(11) = "ChangedOn"
            propertyNames(12) = "ConcurrencyId"
            propertyNames(13) = "RateStructure"
            propertyAttributes(0) = New BindableAttribute(True)
            ' Resolves the API type registered for this class, gets its properties filtered by the
            ' attribute array, then calls PropertyDescriptorCollection.Sort with the names array.
            ' Sort places the named properties first, in array order, and any remaining ones after
            ' them alphabetically.
            PropertyDescriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(AdvertisingScheduleDetailYear)), propertyAttributes).Sort(propertyNames)
        End Function
    End Class
End Namespace

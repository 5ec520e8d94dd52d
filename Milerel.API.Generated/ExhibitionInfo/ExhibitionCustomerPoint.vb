Imports Milerel.API.Core
Imports Milerel.API.Generated.ProductInfo
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ExhibitionInfo

    ''' <summary>
    ''' One row of points for a customer on one exhibition product. The short name is kept in a
    ''' field that only assembly code sets, and every other value travels through the data row.
    ''' </summary>
    <Serializable()> _
    <Description("Exhibition Customer Point")> _
    Public Class ExhibitionCustomerPoint
        Inherits BusinessObject


        ''' <summary>
        ''' More information about the exhibition shortname [product] the points,squareunits, space points, and violations are assigned to.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>More information about the exhibition shortname [product] the points,squareunits, space points, and violations are assigned to.</i></para>
        ''' </remarks>

        Friend _ExhibitionShortName As System.String = String.Empty


        ''' <summary>
        ''' One logger is shared by every instance of this class and is named after the class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor with the signature the runtime's formatters call. It adds
        ''' nothing beyond the base.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Names the collection class that holds these objects. Change it together with
                ' ExhibitionCustomerPoints.
                Return GetType(ExhibitionCustomerPoints)
            End Get
        End Property

        ''' <summary>
        ''' Adds no transient values of its own. Removing the base call would drop the base's
        ''' transient values from serialization.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' More information about the exhibition shortname [product] the points,squareunits, space points, and violations are assigned to.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>More information about the exhibition shortname [product] the points,squareunits, space points, and violations are assigned to.</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ExhibitionShortName As System.String
            Get
                ' The field starts as an empty string, so this reads "" rather than Nothing until
                ' assembly code assigns it. It is not in the sort list.
                Return _ExhibitionShortName
            End Get
        End Property

        ''' <summary>
        ''' Id of user having added a business object
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Id of user having added a business object</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As System.String
            Get
                Return Getter("AddedBy")
            End Get
        End Property

        ''' <summary>
        ''' Date and time when a business object was added
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Date and time when a business object was added</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As System.DateTime
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' User ID of the person who last changed the object.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>User ID of the person who last changed the object.</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As System.String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        ''' <summary>
        ''' Date and time when the customer was last modified
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Date and time when the customer was last modified</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As System.DateTime
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        ''' <markdown>
        ''' Comments entered by the admin staff when Updating the Exhibiton Customer Points
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property Comments As System.String
            Get
                Return Getter("Comments")
            End Get
            Set(value As System.String)
                Setter("Comments", value)
            End Set
        End Property

        ''' <markdown>
        ''' This property is used to lock information when modification is taking place.  Milerel checks the value of the cell before updating the database.  If the ConcurrencyId has not changed, then the update is successful otherwise the checkout/checkin process starts over again.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As System.Int64
            Get
                ' Read-only, so callers cannot reset the version that the update check compares
                ' against.
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <markdown>
        ''' Specifies the Master Customer ID for this record.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property MasterCustomerId As System.String
            Get
                Return Getter("MasterCustomerId")
            End Get
            Set(value As System.String)
                Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' <markdown>
        ''' Designates a corresponding exhibition shortname [a product] as assigned with other CustomerProduct options.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property ProductId As System.Int64
            Get
                Return Getter("ProductId")
            End Get
            Set(value As System.Int64)
                Setter("ProductId", value)
            End Set
        End Property

        ''' <markdown>
        ''' Shows the total number of Show Points the customer has allocated to the booth
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property ShowPoints As System.Int64
            Get
                ' The point and unit counts are whole Int64 values. ValueFactor alone is Decimal,
                ' so only it keeps a fraction such as 1.5.
                Return Getter("ShowPoints")
            End Get
            Set(value As System.Int64)
                Setter("ShowPoints", value)
            End Set
        End Property

        ''' <markdown>
        ''' Shows the total number of Space Points the customer has allocated to the booth.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property SpacePoints As System.Int64
            Get
                Return Getter("SpacePoints")
            End Get
            Set(value As System.Int64)
                Setter("SpacePoints", value)
            End Set
        End Property

        ''' <markdown>
        ''' SpecialPoints reflect a manual points adjustment assigned directly by an admin staff. No other points but SpecialPoints may be entered manually.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property SpecialPoints As System.Int64
            Get
                ' Any Int64, including a negative adjustment, is passed to the row unchanged.
                Return Getter("SpecialPoints")
            End Get
            Set(value As System.Int64)
                Setter("SpecialPoints", value)
            End Set
        End Property

        ''' <markdown>
        ''' Shows the total number of Square Units the customer has allocated to the booth
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property SquareUnits As System.Int64
            Get
                Return Getter("SquareUnits")
            End Get
            Set(value As System.Int64)
                Setter("SquareUnits", value)
            End Set
        End Property

        ''' <markdown>
        ''' Specifies the Sub-Customer ID for this item on the parent. The value 0 specifies the the Master Customer.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property SubCustomerId As System.Int32
            Get
                Return Getter("SubCustomerId")
            End Get
            Set(value As System.Int32)
                Setter("SubCustomerId", value)
            End Set
        End Property

        ''' <markdown>
        ''' The calculated sum of Points, SpacePoints, ShowPoints, and BonusPoints the customer has allocated to the booth, less Violations.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property TotalPoints As System.Int64
            Get
                ' Setting this stores the number given. Nothing in this class recomputes it from
                ' ShowPoints, SpacePoints or Violations, so code that writes a part must also
                ' write the total to keep the two in step.
                Return Getter("TotalPoints")
            End Get
            Set(value As System.Int64)
                Setter("TotalPoints", value)
            End Set
        End Property

        ''' <markdown>
        ''' a calculated value used in Priority arithmetic, returned by Business Logic. It represents a total assigned to a customer, multiplied by the value of a CustomerType. 
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property ValueFactor As System.Decimal
            Get
                Return Getter("ValueFactor")
            End Get
            Set(value As System.Decimal)
                Setter("ValueFactor", value)
            End Set
        End Property

        ''' <markdown>
        ''' Describes the number of Violations the customer has allocated to the booth for misconduct (usually for failing to show up, as registered). 
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property Violations As System.Int64
            Get
                Return Getter("Violations")
            End Get
            Set(value As System.Int64)
                Setter("Violations", value)
            End Set
        End Property

        ''' <markdown>
        ''' Represents the information on a product. Products in Milerel consist of Events, Merchandise, or Engagements.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductInfo As Product
            Get
                ' ProductInfo is read by name but is left out of the sort list, so it follows the
                ' named properties.
                Return Getter("ProductInfo")
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base's shared method. A call through the BusinessObject type reaches
        ''' the base version instead.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim oProperties As PropertyDescriptorCollection
            Dim sNames(16) As String
            Dim oAttributes(0) As Attribute

            ' The names are in alphabetical order and must match the property names exactly. A new
            ' property goes in its sorted place.
            sNames(0) = "AddedBy"
            sNames(1) = "AddedOn"
            sNames(2) = "ChangedBy"
            sNames(3) = "ChangedOn"
            sNames(4) = "Comments"
            sNames(5) = "ConcurrencyId"
            sNames(6) = "MasterCustomerId"
            sNames(7) = "ProductId"
            sNames(8) = "ShowPoints"
            sNames(9) = "SpacePoints"
            sNames(10) = "SpecialPoints"
            sNames(11) = "SquareUnits"
            sNames(12) = "SubCustomerId"
            sNames(13) = "TotalPoints"
            sNames(14) = "ValueFactor"
            sNames(15) = "Violations"

            oAttributes(0) = New BindableAttribute(True)
            oProperties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ExhibitionCustomerPoint)), oAttributes)
            ' Listed names come first in this order, and the rest follow in the collection's
            ' default order.
            Return oProperties.Sort(sNames)
        End Function

    End Class
End Namespace

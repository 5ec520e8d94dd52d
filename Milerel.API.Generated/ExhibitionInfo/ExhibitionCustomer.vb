Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace ExhibitionInfo

    ''' <summary>
    ''' Customer totals and priority are held in fields that only code in this assembly can set.
    ''' Identity, address and signage values are read and written through the data row by column
    ''' name.
    ''' </summary>
    <Serializable()> _
    <Description("Exhibition Customer")> _
    Public Class ExhibitionCustomer
        Inherits BusinessObject


        ''' <summary>
        ''' See the Customer.Type property for details on the customer type.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>See the Customer.Type property for details on the customer type.</i></para>
        ''' </remarks>

        Friend _PriorityValue As System.Decimal
        ''' <summary>
        ''' Customer primary space credit balance
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer primary space credit balance</i></para>
        ''' </remarks>

        Friend _SpaceCreditBalance As System.Decimal
        ''' <summary>
        ''' Customer total bonus points
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total bonus points</i></para>
        ''' </remarks>

        Friend _TotalBonusPoints As System.Decimal
        ''' <summary>
        ''' Customer total points
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total points</i></para>
        ''' </remarks>

        Friend _TotalPoints As System.Decimal
        ''' <summary>
        ''' Customer total show points
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total show points</i></para>
        ''' </remarks>

        Friend _TotalShowPoints As System.Decimal
        ''' <summary>
        ''' Customer total shows
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total shows</i></para>
        ''' </remarks>

        Friend _TotalShows As System.Decimal
        ''' <summary>
        ''' Customer total space points
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total space points</i></para>
        ''' </remarks>

        Friend _TotalSpacePoints As System.Decimal
        ''' <summary>
        ''' Customer total violations
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total violations</i></para>
        ''' </remarks>

        Friend _TotalViolations As System.Decimal


        ''' <summary>
        ''' One logger is shared by every instance of this class. GetCurrentClassLogger names it
        ''' after the class, so its log lines can be filtered by type.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds the object inside a collection with no data row yet. The base receives Nothing
        ''' for the row.
        ''' </summary>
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

        ''' <summary>
        ''' Names the collection class that holds these objects. Change it together with
        ''' ExhibitionCustomers.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(ExhibitionCustomers)
            End Get
        End Property

        ''' <summary>
        ''' Adds no transient values of its own. The base call must stay, or the base's transient
        ''' values would not be written.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Counterpart of the method above. The base call restores whatever the base wrote.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' See the Customer.Type property for details on the customer type.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>See the Customer.Type property for details on the customer type.</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property PriorityValue As System.Decimal
            Get
                ' This and the seven totals below return fields that nothing in this class loads
                ' from the row. Each stays 0 until assembly code assigns it, and none of them is
                ' named in the sort list below.
                Return _PriorityValue
            End Get
        End Property

        ''' <summary>
        ''' Customer primary space credit balance
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer primary space credit balance</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property SpaceCreditBalance As System.Decimal
            Get
                Return _SpaceCreditBalance
            End Get
        End Property

        ''' <summary>
        ''' Customer total bonus points
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total bonus points</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalBonusPoints As System.Decimal
            Get
                Return _TotalBonusPoints
            End Get
        End Property

        ''' <summary>
        ''' Customer total points
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total points</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalPoints As System.Decimal
            Get
                Return _TotalPoints
            End Get
        End Property

        ''' <summary>
        ''' Customer total show points
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total show points</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalShowPoints As System.Decimal
            Get
                Return _TotalShowPoints
            End Get
        End Property

        ''' <summary>
        ''' Customer total shows
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total shows</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalShows As System.Decimal
            Get
                Return _TotalShows
            End Get
        End Property

        ''' <summary>
        ''' Customer total space points
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total space points</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalSpacePoints As System.Decimal
            Get
                Return _TotalSpacePoints
            End Get
        End Property

        ''' <summary>
        ''' Customer total violations
        ''' </summary>
        ''' <remarks>
        ''' <para><i>Customer total violations</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalViolations As System.Decimal
            Get
                Return _TotalViolations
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
                ' The audit values have no setter, so callers can only read them.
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

        ''' <summary>
        ''' This property is used to lock information when modification is taking place.  Milerel checks the value of the cell before 
        '''         updating the database.  If the ConcurrencyId has not changed, then the update is successful otherwise the 
        '''         checkout/checkin process starts over again.
        ''' </summary>
        ''' <remarks>
        ''' <para><i>This property is used to lock information when modification is taking place.  Milerel checks the value of the cell before         updating the database.  If the ConcurrencyId has not changed, then the update is successful otherwise the         checkout/checkin process starts over again.</i></para>
        ''' </remarks>

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As System.Int64
            Get
                ' Read-only, so callers cannot reset the version that the update check compares
                ' against.
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <markdown>
        ''' Must be FACILITY type master customer. Used to define the facility of an exhibition shortname [a product].
        ''' </markdown>
        ''' <link>ExhibitionProduct.FacilityMasterCustomer</link>

        <Bindable(True)> _
        Public Overridable Property ContactMasterCustomer As System.String
            Get
                ' The string passed to Getter and Setter is the column name. Renaming the property
                ' does not rename the column, and the same text must stay in the sort list below.
                Return Getter("ContactMasterCustomer")
            End Get
            Set(value As System.String)
                Setter("ContactMasterCustomer", value)
            End Set
        End Property

        ''' <markdown>
        ''' Must be FACILITY type sub customer. Used to define the facility of an exhibition shortname [a product].
        ''' </markdown>
        ''' <link>ExhibitionProduct.FacilitySubCustomer</link>

        <Bindable(True)> _
        Public Overridable Property ContactSubCustomer As System.Int32
            Get
                Return Getter("ContactSubCustomer")
            End Get
            Set(value As System.Int32)
                Setter("ContactSubCustomer", value)
            End Set
        End Property

        ''' <markdown>
        ''' This ID of the customer address in the database.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property CustomerAddressId As System.Int64
            Get
                Return Getter("CustomerAddressId")
            End Get
            Set(value As System.Int64)
                Setter("CustomerAddressId", value)
            End Set
        End Property

        ''' <markdown>
        ''' DirectoryName from Customer that is used for Signage
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property DirectoryName As System.String
            Get
                Return Getter("DirectoryName")
            End Get
            Set(value As System.String)
                Setter("DirectoryName", value)
            End Set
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


        <Bindable(True)> _
        Public Overridable Property SignageName As System.String
            Get
                Return Getter("SignageName")
            End Get
            Set(value As System.String)
                Setter("SignageName", value)
            End Set
        End Property

        ''' <markdown>
        ''' Specifies the Sub-Customer ID for this item on the parent.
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
        ''' If set to True, indicates that Milerel should only use a Primary Address instead of matching the address specified in the Promotion Target Designator.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property UsePrimaryAddressFlag As System.Boolean
            Get
                Return Getter("UsePrimaryAddressFlag")
            End Get
            Set(value As System.Boolean)
                Setter("UsePrimaryAddressFlag", value)
            End Set
        End Property

        ''' <markdown>
        ''' Specifies a valid address type code for the Target Designator. Since Exhibitors will often insist on mailing it to the company address instead of specific personal address, the exhibitor will most often use Address Type Code "COMP" 
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable Property AddressTypeCode As System.String
            Get
                Return Getter("AddressTypeCode")
            End Get
            Set(value As System.String)
                Setter("AddressTypeCode", value)
            End Set
        End Property

        ''' <markdown>
        ''' Represents the coporation type customer.
        ''' </markdown>

        <Bindable(True)> _
        Public Overridable ReadOnly Property Customer As Customer
            Get
                ' Customer, Points and SpaceCredits are read by name like the columns but are left
                ' out of the sort list, so in the descriptor list they come after the named
                ' properties.
                Return Getter("Customer")
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property Points As ExhibitionCustomerPoints
            Get
                Return Getter("Points")
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property SpaceCredits As ExhibitionSpaceCredits
            Get
                Return Getter("SpaceCredits")
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the base's shared method. A call made through the BusinessObject type
        ''' still reaches the base version, so callers must name this class to get this list.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim oProperties As PropertyDescriptorCollection
            Dim sNames(14) As String
            Dim oAttributes(0) As Attribute

            ' The names are in alphabetical order. A new name goes in its sorted place, which
            ' shifts every later index and the declared size.
            sNames(0) = "AddedBy"
            sNames(1) = "AddedOn"
            sNames(2) = "AddressTypeCode"
            sNames(3) = "ChangedBy"
            sNames(4) = "ChangedOn"
            sNames(5) = "ConcurrencyId"
            sNames(6) = "ContactMasterCustomer"
            sNames(7) = "ContactSubCustomer"
            sNames(8) = "CustomerAddressId"
            sNames(9) = "DirectoryName"
            sNames(10) = "MasterCustomerId"
            sNames(11) = "SignageName"
            sNames(12) = "SubCustomerId"
            sNames(13) = "UsePrimaryAddressFlag"

            oAttributes(0) = New BindableAttribute(True)
            ' Only properties marked Bindable(True) are returned. Every public property here
            ' carries that mark, so a new property without it drops out of binding.
            oProperties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ExhibitionCustomer)), oAttributes)
            ' Sort places the listed names first, in the given order, and then the remaining
            ' descriptors in the collection's default order. For example, AddedBy through
            ' UsePrimaryAddressFlag come first, with Customer, Points, PriorityValue and the
            ' totals after them.
            Return oProperties.Sort(sNames)
        End Function

    End Class
End Namespace
